' Renders the result diagrams of one stage (MyN) onto a Graphics surface for a design section that
' may hold several walls. It first lays out graph axes for each wall, which fills one
' GraphSettingArrays per wall and a RollerY row map. It then works through the MyDrawMyResults
' flags in a fixed order, and each flag draws one family of diagrams for every wall and, where
' relevant, for wall elements placed on their host wall's graph rows. Most diagram draws are
' paired with a call on the shared WallResultsTracker, which is rebuilt here on every call. Scales
' captured along the way (the wall 0 moment, shear, axial and deflection scales) feed the later
' support-reaction, pile, tunnel and fracture drawings, so the order of the blocks matters.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports Math
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSectionClass.DesignSection
Imports DEEPEX2014.MODgraphs


Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D


    Partial Class DrawDeepEX2D

        ''' <summary>
        ''' Draws result diagrams
        ''' </summary>
        Public Shared Sub Draw_MyResults(ByRef MyG As MODgraphs.GraphSetting, ByRef P3 As Project3D_Deep, ByVal MyN As Integer, ByRef g As Drawing.Graphics, ByVal MyXo As Double, ByVal MyYo As Double, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef DS As DesignSection, ByRef DrawLegendHereB As Boolean, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef ShowSlopeVALSB1 As Boolean, ByRef ShowSlopeSelectedSlicesB1 As Boolean, ByRef MyDrawMyResults() As Boolean, ByRef DSindex As Integer, ByRef BoringTableWidth As Integer, ByRef yMIN3D As Double, ByRef yMAX3D As Double, Optional ByVal ForcedGraphWidth As Integer = -1, Optional ByVal showSupportElements As Boolean = True)

            ' Locals for legend flags and captured scales. The Double locals start at 0 and keep
            ' that value when the block that would set them is skipped. Consumers such as
            ' Draw_MyResultsSupportReactions then receive 0 for that scale.
            Dim ShowWaves As Boolean
            Dim ShowFlood As Boolean
            Dim ShowHYDfracture As Boolean
            ' RollerY is not filled in this method. It is handed to the axis routines below and
            ' only read afterwards. The code looks up an entry's position by its code: 1 for
            ' moment, 2 for shear, 3 for deflection, 4 for axial, 5 for hydraulic gradient, 6 for
            ' the three ratio diagrams, 7 for Su, and 0 for the scale sent to the support
            ' reactions. That position becomes the graph row index (jjj) used for every wall.
            Dim RollerY() As Integer
            ' Becomes True once an axis of the RT wall type has been drawn. Later RT axes then
            ' align to wall 0's rows. If it stays False, wall 0's horizontal scales are copied
            ' onto the other walls after the axis loop.
            Dim RT_AxisDrawn As Boolean
            Dim ScaleXcsur As Double
            Dim TempScaleMomentSingleWall As Double
            Dim TempScaleShearSingleWall As Double
            Dim TempScaleDeflection As Double
            Dim TempScaleAxial As Double
            Dim TempZ As Double
            Dim ScaleSettlements As Double
            Dim ScaleMoment As Double
            Dim ScaleShear As Double
            Dim ScaleAxial As Double
            Dim ScaleDisp As Double
            Dim TempScaleHereM As Double

            ' One GraphSettingArrays per wall, indexed by wall number. Its MyGR array holds the
            ' graph rows whose ScaleX and ScaleY position and scale every diagram of that wall.
            Dim MyGR As New List(Of GraphSettingArrays)

            ' GetNumberOfWalls acts as the highest wall index, so walls run from 0 to NperY. A
            ' single-wall section gives NperY = 0 and exactly one entry in each per-wall list and
            ' array.
            Dim NperY As Integer = DS.GetNumberOfWalls
            Dim jjj As Integer
            Dim NRoll As Integer
            ' A VB array declared with upper bound NperY has NperY + 1 slots, one per wall,
            ' holding the stacking direction each wall's diagrams are laid out with.
            Dim MyDirectionX(NperY) As Integer

            Dim FEMresults As Boolean
            Dim ShowMinMaxSprings As Boolean

            ' Wall 0 stacks its diagrams using the section's left stacking type and every other
            ' wall uses the right one. For example, three walls (NperY = 2) get directions L, R, R
            ' after the override on the next lines.
            For jj = 0 To NperY
                MyGR.Add(New GraphSettingArrays)
                MyDirectionX(jj) = DS.StackDiagramsTypeR
            Next
            MyDirectionX(0) = DS.StackDiagramsTypeL
            ' Starts True and is replaced by the Show_MinMax setting only in the shear and axial
            ' blocks, and only when the section uses springs.
            ShowMinMaxSprings = True

            ' Everything down to the matching End If needs the section to be calculated and stage
            ' MyN on wall 0's staging to be calculated. The stage-time, hydraulic fracture and
            ' legend drawings at the end of the method run in either case.
            If DS.Staging(0).S(MyN).IsCalculated = False Or DS.IsCalculated = False Then
            Else
                ' Only read by the legend call at the end, which decides whether a fracture entry
                ' is shown.
                ShowHYDfracture = DS.HasHYDfractrureResults(MyN)

                ' Errors during axis layout are swallowed. The diagram blocks below still run with
                ' whatever the graph rows hold at that point.
                Try 'Try to draw base line
                    ' The flag passed to every axis routine is True whenever the section has more
                    ' than one wall, that is, when the highest wall index is above 0.
                    FEMresults = False
                    If DS.GetNumberOfWalls > 0 Then
                        FEMresults = True
                    End If
                    ' Lays out one axis set per wall. The branch depends on whether this wall and
                    ' the last wall use the RT wall type.
                    For jj = 0 To NperY

                        'If false this is a normal sheet pile / diaphragm wall
                        If DS.Staging(jj).MyWall.UseRT_Wall = False And DS.Staging(DS.GetNumberOfWalls).MyWall.UseRT_Wall = False Then
                            If jj = 0 Then
                                ' Wall 0 gets a free-standing axis. Later walls receive
                                ' MyGR(0).MyGR so their rows are laid out relative to wall 0's
                                ' rows.
                                Draw_MyXaxis(P3, g, MyN, MyGR(jj).MyGR, MyG, RollerY, MyXo, MyYo, FEMresults, jj, DS.MyInfo, MyDirectionX(jj), MyFontTitle, MyFont, DS, MyDrawMyResults, BoringTableWidth)
                            Else
                                'jj > 0
                                Draw_MyXaxis(P3, g, MyN, MyGR(jj).MyGR, MyG, RollerY, MyXo, MyYo, FEMresults, jj, DS.MyInfo, MyDirectionX(jj), MyFontTitle, MyFont, DS, MyDrawMyResults, BoringTableWidth, MyGR(0).MyGR)
                            End If 'jj = 0

                        Else
                            ' Set to False when an RT wall falls back to the standard axis, which
                            ' skips the RT axis call for that wall.
                            Dim DrawRTaxis As Boolean = True
                            ' An RT wall whose base wall is inactive at this stage, while the last
                            ' wall is not RT, is drawn on the same standard axis as a normal wall.
                            If DS.Staging(jj).MyWall.UseRT_Wall = True And DS.Staging(DS.GetNumberOfWalls).MyWall.UseRT_Wall = False Then
                                If DS.Staging(jj).S(MyN).BaseWallIsActive = False Then
                                    'DRAW BASE
                                    If jj = 0 Then
                                        ' Same pair of standard-axis calls as above, including
                                        ' passing wall 0's rows as the reference for walls after
                                        ' the first.
                                        Draw_MyXaxis(P3, g, MyN, MyGR(jj).MyGR, MyG, RollerY, MyXo, MyYo, FEMresults, jj, DS.MyInfo, MyDirectionX(jj), MyFontTitle, MyFont, DS, MyDrawMyResults, BoringTableWidth)
                                    Else
                                        'jj > 0
                                        Draw_MyXaxis(P3, g, MyN, MyGR(jj).MyGR, MyG, RollerY, MyXo, MyYo, FEMresults, jj, DS.MyInfo, MyDirectionX(jj), MyFontTitle, MyFont, DS, MyDrawMyResults, BoringTableWidth, MyGR(0).MyGR)
                                    End If 'jj = 0
                                    DrawRTaxis = False
                                End If
                            End If

                            ' Reached for RT walls whose base wall is active, and for every wall
                            ' whenever the last wall uses the RT type.
                            If DrawRTaxis = True Then

                                'try to draw axis for RT wall:
                                If RT_AxisDrawn = True Then
                                    ' Only the first RT axis uses the short form. Every later RT
                                    ' axis passes True together with wall 0's rows so it follows
                                    ' the first one's layout.
                                    MOD_RT_WALL.Draw_MyXaxis_RT_Wall(g, MyN, MyGR(jj).MyGR, MyG, RollerY, MyXo, MyYo, FEMresults, jj, DS.ProjectInfo, DS, MyFontTitle, MyFont, True, MyGR(0).MyGR)
                                Else
                                    MOD_RT_WALL.Draw_MyXaxis_RT_Wall(g, MyN, MyGR(jj).MyGR, MyG, RollerY, MyXo, MyYo, FEMresults, jj, DS.ProjectInfo, DS, MyFontTitle, MyFont)
                                End If
                                ' Marks that an RT axis exists. This switches later RT calls to
                                ' the aligned form and suppresses the scale copy below.
                                RT_AxisDrawn = True
                            End If

                        End If

                    Next

                    ' Without any RT axis, every wall is forced to wall 0's horizontal scale row
                    ' by row, so the same diagram type has one scale across walls.
                    If RT_AxisDrawn = False Then
                        Try
                            If DS.GetNumberOfWalls > 0 Then
                                For jj = 1 To DS.GetNumberOfWalls()
                                    ' For example, if wall 0 row 1 has ScaleX 0.02 and wall 1 row
                                    ' 1 has 0.05, wall 1's row is set to 0.02 before any diagram
                                    ' is drawn. A wall with fewer rows than wall 0 raises an index
                                    ' error that this Catch swallows, and the walls after it are
                                    ' left unchanged.
                                    For jjj = 0 To MyGR(0).MyGR.GetUpperBound(0)
                                        If MyGR(jj).MyGR(jjj).ScaleX <> MyGR(0).MyGR(jjj).ScaleX Then
                                            MyGR(jj).MyGR(jjj).ScaleX = MyGR(0).MyGR(jjj).ScaleX
                                        End If
                                    Next
                                Next jj
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                Catch ex As Exception
                End Try

                ' WallResultsTracker is shared state kept outside this method. It is emptied and
                ' refilled with one tracker per wall on every call. Every SetFor call below
                ' indexes it by wall number, so it must be rebuilt before any of them run.
                WallResultsTracker.Clear()
                For jj = 0 To DS.GetNumberOfWalls()
                    WallResultsTracker.Add(New WallResultTracker)
                Next

                ' The MSE filled pressure diagrams are painted before every other family, so
                ' anything drawn later covers them. The Show_ToeFS setting is passed for two
                ' separate arguments.
                For jj = 0 To DS.GetNumberOfWalls

                    'HERE DO MSE FILLED PRESSURE DIAGRAMS v13.3 feature MSE LEM Mobilization Analysis
                    If Show_ToeFS = True Then
                        DrawMSELinesAndPressures(g, MyN, DS.Staging(jj).Wres, MyDrawMyResults, Show_ToeFS, Show_ToeFS, MyG, DS, MyXo, MyYo, MyGR(jj))
                    End If

                Next

                ' Flag 0: lateral stresses for each wall active at this stage. Standard walls sync
                ' row 0's ScaleY to the section's vertical scale, draw, and record left and right
                ' soil values in the tracker. RT walls use their own routine and record nothing.
                If MyDrawMyResults(0) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                ' Row 0's ScaleY is set from the section scale immediately before
                                ' each draw so the diagram's depths line up with the drawn
                                ' section.
                                MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                Draw_LateralStresses(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.Staging(0).S(MyN), DS.ProjectInfo)
                                'HERE CAPTURE FROM WALL RESULTS
                                'WE LOOK FOR CLOSEST OBJECT/NODE
                                WallResultsTracker(jj).SetForSoilHorizontalLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                                WallResultsTracker(jj).SetForSoilHorizontalRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                            Else
                                MOD_RT_WALL.Draw_LateralStresses_RT_Wall(g, MyN, DS.Staging(jj).Wres, DS.Staging(jj).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, DS.Staging(jj).MyWall)
                            End If
                        End If
                    Next
                End If

                ' Flag 40: total lateral stresses. These are drawn only for active non-RT walls
                ' and use the same row 0 as flag 0. Nothing is recorded in the tracker.
                If MyDrawMyResults(40) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                Draw_LateralStressesTotal(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.Staging(0).S(MyN), DS.ProjectInfo)
                            End If
                        End If
                    Next
                End If

                ' Flag 1: total vertical stresses. The same routine is used for RT and non-RT
                ' walls, with left and right values recorded for each active wall.
                If MyDrawMyResults(1) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                            Draw_TotalVerticalStresses(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                            'HERE CAPTURE FROM WALL RESULTS
                            'WE LOOK FOR CLOSEST OBJECT/NODE
                            WallResultsTracker(jj).SetForVerticalTotalLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                            WallResultsTracker(jj).SetForVerticalTotalRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                        End If
                    Next
                End If

                ' Flag 2: effective vertical stresses for standard walls, tracked on both sides.
                ' RT walls draw their vertical stress variant without tracking.
                If MyDrawMyResults(2) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                Draw_EffectiveVerticalStresses(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                                'HERE CAPTURE FROM WALL RESULTS
                                'WE LOOK FOR CLOSEST OBJECT/NODE
                                WallResultsTracker(jj).SetForVerticalEffectiveLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                                WallResultsTracker(jj).SetForVerticalEffectiveRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                            ElseIf DS.Staging(jj).MyWall.UseRT_Wall = True Then
                                MOD_RT_WALL.Draw_VerticalStresses_RT_Wall(g, MyN, DS.Staging(jj).Wres, DS.Staging(jj).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, DS.Staging(jj).MyWall)
                            End If
                        End If
                    Next
                End If

                ' Flag 3: net line load. It is drawn for every wall, whether or not the wall is
                ' active at this stage. The try sits inside the loop, so a failure on one wall
                ' does not stop the following walls.
                If MyDrawMyResults(3) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        Try
                            Draw_NetLineLoadonWall(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                            WallResultsTracker(jj).SetForNetLoading(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                        Catch ex As Exception
                        End Try
                    Next
                End If

                ' Flag 4: net water stresses. ScaleY is not reset here, so row 0 keeps the value
                ' set by an earlier block or by the axis layout.
                If MyDrawMyResults(4) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            Draw_NetWaterStresses(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                            'HERE CAPTURE FROM WALL RESULTS
                            'WE LOOK FOR CLOSEST OBJECT/NODE
                            WallResultsTracker(jj).SetForNetWaterLoading(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                        End If
                    Next
                End If

                ' Flag 6: water pressures. Standard walls are tracked on both sides; RT walls also
                ' receive the project info.
                If MyDrawMyResults(6) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                Draw_WaterStresses(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                                'HERE CAPTURE FROM WALL RESULTS
                                'WE LOOK FOR CLOSEST OBJECT/NODE
                                WallResultsTracker(jj).SetForWaterPressLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                                WallResultsTracker(jj).SetForWaterPressRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                            Else
                                MOD_RT_WALL.Draw_WaterStresses_RT_Wall(g, MyN, DS.Staging(jj).Wres, DS.Staging(jj).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, DS.Staging(jj).MyWall, DS.ProjectInfo)
                            End If
                        End If
                    Next
                End If
                ' Starts at 0 and ends holding row 0's ScaleX of the last active wall whose wave
                ' design method is above 0. It is the horizontal scale for the slope-top wave
                ' pressures drawn below.
                Dim ScaleXwave As Double = 0

                ' Flag 49: wave pressures. ShowWaves is raised for the legend as soon as any
                ' active wall has a wave design method above 0.
                If MyDrawMyResults(49) Then
                    For jj = 0 To DS.GetNumberOfWalls()
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            If DS.Staging(jj).S(MyN).WaveSettings.DesignMethod > 0 Then
                                ShowWaves = True
                                If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                    MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                    Draw_WavePressures(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                                    'HERE CAPTURE FROM WALL RESULTS
                                    'WE LOOK FOR CLOSEST OBJECT/NODE
                                    WallResultsTracker(jj).SetForWavePressLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                                    WallResultsTracker(jj).SetForWavePressRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                                Else
                                    MOD_RT_WALL.Draw_WavePressures_RT_Wall(g, MyN, DS.Staging(jj).Wres, DS.Staging(jj).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, DS.Staging(jj).MyWall, DS.ProjectInfo)
                                End If
                                ScaleXwave = MyGR(jj).MyGR(0).ScaleX
                            End If
                        End If
                    Next

                    ' Wave pressures on top of the slip surface need flag 18 as well. They also
                    ' require the stage's slope stability to be calculated on wall 0, wall 0's
                    ' wave design method to equal 13, and a slip surface to exist. They use
                    ' ScaleXwave, so the result is 0-scaled when no wall qualified above.
                    If MyDrawMyResults(18) Then
                        If DS.Staging(0).S(MyN).SlopeStabIsCalculated = True Then
                            If DS.Staging(0).S(MyN).WaveSettings.DesignMethod = 13 Then
                                If DS.Staging(0).S(MyN).SlopeSur IsNot Nothing Then
                                    DS.Staging(0).S(MyN).SlopeSur.Draw_WavePressuresTop(g, MyXo, MyYo, MyG, ScaleXwave, False, MyFontSmall, New SolidBrush(Color.BlueViolet))
                                End If
                            End If
                        End If
                    End If

                End If

                'flood
                If MyDrawMyResults(50) Then
                    ' ShowFlood is raised for any wall with a flood calculation mode above 0, even
                    ' when that wall is inactive at this stage. Only active walls are drawn.
                    For jj = 0 To DS.GetNumberOfWalls()
                        If DS.Staging(jj).S(MyN).FloodSettings.CalculationMode > 0 Then
                            ShowFlood = True
                            If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                                If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                    MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                    Draw_FlowPressures(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                                    'HERE CAPTURE FROM WALL RESULTS
                                    'WE LOOK FOR CLOSEST OBJECT/NODE
                                    WallResultsTracker(jj).SetForFlowPressLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                                    WallResultsTracker(jj).SetForFlowPressRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                                Else
                                    MOD_RT_WALL.Draw_FlowStresses_RT_Wall(g, MyN, DS.Staging(jj).Wres, DS.Staging(jj).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, DS.Staging(jj).MyWall)
                                End If
                            End If
                        End If
                    Next
                End If

                ' The fracture view options copy the result flags so the fracture drawing near the
                ' end shows the matching families. This assignment runs whether or not flag 7 is
                ' set.
                HYDfractureResultViewOptions.ViewSurcharge = MyDrawMyResults(7)

                If MyDrawMyResults(7) Then
                    ' Captured from wall 0's row 0 before the loop and handed to Draw_tunnels
                    ' later. It stays 0 when flag 7 is off.
                    ScaleXcsur = MyGR(0).MyGR(0).ScaleX
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                Draw_SurchargeStresses(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                                'HERE CAPTURE FROM WALL RESULTS
                                'WE LOOK FOR CLOSEST OBJECT/NODE
                                WallResultsTracker(jj).SetForSurcharge(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                            Else
                                ' For RT walls, the vertical surcharge and the back-edge surcharge
                                ' read wall 0's RT data, while the lateral surcharge reads wall
                                ' jj's own RT data.
                                MOD_RT_WALL.Draw_VerticalQy_RT_Wall(g, MyN, DS.Staging(jj).Wres, DS.Staging(0).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, DS.Staging(jj).MyWall)
                                MOD_RT_WALL.Draw_LateralSurcharge_RT_Wall(g, MyN, DS.Staging(jj).Wres, DS.Staging(jj).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo)

                                ' Whether the back-edge surcharge is drawn depends on wall 0's
                                ' UseDriveAtBackEdge setting, not on the wall being drawn.
                                If DS.Staging(0).RT_Wal.UseDriveAtBackEdge = True Then
                                    MOD_RT_WALL.Draw_SurchargeStresses_RT_Wall_Back(g, MyN, DS.Staging(jj).Wres, DS.Staging(0).RT_Wal, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, DS.Staging(jj).MyWall)
                                End If
                            End If
                        End If
                    Next
                End If

                ' Flag 23: seismic stresses. They are drawn for all active walls, RT or not, and
                ' recorded in the tracker.
                If MyDrawMyResults(23) Then
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                            Draw_SeismicStresses(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                            'HERE CAPTURE FROM WALL RESULTS
                            'WE LOOK FOR CLOSEST OBJECT/NODE
                            WallResultsTracker(jj).SetForEarthquake(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                        End If
                    Next
                End If

                ' Flag 39: total apparent pressure envelope. The envelope stored for stage MyN
                ' draws itself on row 0, for non-RT active walls only.
                If MyDrawMyResults(39) Then

                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            If DS.Staging(jj).MyWall.UseRT_Wall = False Then
                                MyGR(jj).MyGR(0).ScaleY = MyG.ScaleY
                                DS.Staging(jj).Wres.TotalApparentEnv(MyN).Draw(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(0).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(0), MyFont, DS.ProjectInfo)
                                'HERE CAPTURE FROM WALL RESULTS
                                'WE LOOK FOR CLOSEST OBJECT/NODE
                                WallResultsTracker(jj).SetForTotalApparent(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(0))
                            End If
                        End If
                    Next
                End If
                ' DrawHere records the moment row found in the flag 8 block, and MY_WallNo the
                ' shear row found in the flag 9 block.
                Dim DrawHere As Integer = 0
                Dim MY_WallNo As Integer = 0
                ' Back-line pressures are drawn for every RT wall driven at its back edge,
                ' independent of any result flag.
                For jj = 0 To DS.GetNumberOfWalls
                    If DS.Staging(jj).MyWall.UseRT_Wall = True Then
                        If DS.Staging(jj).RT_Wal.UseDriveAtBackEdge = True Then
                            Try
                                ' GRV_BackLine is indexed by stage, so stages past its count are
                                ' skipped. For example, with 5 entries, stages 0 to 4 draw and
                                ' stage 5 does not.
                                If MyN <= DS.Staging(jj).Wres.GRV_BackLine.Count - 1 Then
                                    DrawMSEBackLinePressures(g, DS.Staging(jj).Wres.GRV_BackLine(MyN), MyN, MyDrawMyResults, MyG, MyXo, MyYo, MyGR(jj))
                                End If

                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Next

                ' The inclinometer connector's moment scale is reset here and then overwritten for
                ' each wall in the moment loop. It ends as the last wall's moment row ScaleX, and
                ' stays 0 when flag 8 is off.
                MOD_InclinometerMomentConnector.InclinometerMomentResult.ScaleMoment = 0
                If MyDrawMyResults(8) Then
                    ' Finds the moment row by code 1. If no entry matches, the loop leaves jjj at
                    ' NRoll + 1. The row lookups below therefore rely on the code being present.
                    NRoll = RollerY.GetUpperBound(0)
                    For jjj = 0 To NRoll
                        If RollerY(jjj) = 1 Then
                            DrawHere = jjj
                            Exit For
                        End If
                    Next

                    'Here for the moment lines
                    For jj = 0 To DS.GetNumberOfWalls
                        ' Auto scale is switched on for every wall's moment row and immediately
                        ' turned off again for walls after the first. Only wall 0's row is left
                        ' auto-scaling, and the other walls keep their current ScaleX.
                        MyGR(jj).MyGR(jjj).UseAutoScale = True
                        MyGR(jj).MyGR(jjj).ScaleY = MyG.ScaleY
                        MOD_InclinometerMomentConnector.InclinometerMomentResult.ScaleMoment = MyGR(jj).MyGR(jjj).ScaleX
                        If jj > 0 Then
                            MyGR(jj).MyGR(jjj).UseAutoScale = False
                        End If

                        ' Envelopes are painted before the current-stage moment line, so the stage
                        ' line is drawn over them. They are drawn for every wall, active or not.
                        If Show_GlobalEnvelopes = True Then
                            Draw_MomentEnvelopeGlobal(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                        End If
                        If Show_Envelopes = True Then
                            Draw_MomentEnvelope(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                        End If

                        ' Capacity display starts from the global Show_CapacityM setting for each
                        ' wall. An RT wall of type 14 never shows it. The capacity tracker calls
                        ' below follow this same local value.
                        Dim ShowCapacityM As Boolean = Show_CapacityM
                        If DS.Staging(jj).MyWall.UseRT_Wall = True Then
                            If DS.Staging(jj).RT_Wal.Type = 14 Then
                                ShowCapacityM = False
                            End If

                        End If

                        ' The stage moment and its tracker values are produced only for walls
                        ' active at stage MyN.
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then

                            Draw_Moment(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, False, MyGR(jj).MyGR(jjj), MyFont, DS.Staging(jj).MyWall, DS.Staging(jj).S(MyN), DS.ProjectInfo, ShowCapacityM)
                            WallResultsTracker(jj).SetForMoment(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))

                            If ShowCapacityM = True Then
                                WallResultsTracker(jj).SetForMomentCapLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                                WallResultsTracker(jj).SetForMomentCapRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            End If
                        End If

                        'here draw sensitivity analysis diagrams
                        If IsNothing(DS.SensitivityAna) = False Then
                            If DS.SensitivityAna.SensitivityHasRun = True Then
                                If DS.SensitivityAna.selectedVariable > -1 And DS.SensitivityAna.selectedVariable < DS.SensitivityAna.Variables.Count Then
                                    ' Entry 0 of the stored results for the selected variable is
                                    ' drawn labelled with the variable name and its minimum. Entry
                                    ' 1, below, is labelled with its maximum, for example "X=10"
                                    ' and then "X=20". Both use this wall's moment row.
                                    Dim SensPressM As DesignSection = DS.SensitivityAna.VarSensitivityResults(DS.SensitivityAna.selectedVariable)(0)

                                    Draw_Moment_Sensitivity(g, MyN, SensPressM.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, False, MyGR(jj).MyGR(jjj), MyFont, SensPressM.Staging(jj).MyWall, SensPressM.Staging(jj).S(MyN), DS.SensitivityAna.Variables(DS.SensitivityAna.selectedVariable) & "=" & DS.SensitivityAna.VarMin(DS.SensitivityAna.selectedVariable), DS.ProjectInfo)

                                    SensPressM = DS.SensitivityAna.VarSensitivityResults(DS.SensitivityAna.selectedVariable)(1)

                                    Draw_Moment_Sensitivity(g, MyN, SensPressM.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, False, MyGR(jj).MyGR(jjj), MyFont, SensPressM.Staging(jj).MyWall, SensPressM.Staging(jj).S(MyN), DS.SensitivityAna.Variables(DS.SensitivityAna.selectedVariable) & "=" & DS.SensitivityAna.VarMax(DS.SensitivityAna.selectedVariable), DS.ProjectInfo)

                                End If

                            End If
                        End If

                        ' Wall 0's moment scale is kept for the support reactions, the helical
                        ' pile drawing, and the default fracture moment scale at the end.
                        If jj = 0 Then
                            TempScaleMomentSingleWall = MyGR(jj).MyGR(jjj).ScaleX
                        End If

                        ' Inclinometer overlays are wrapped so a failure here does not stop the
                        ' next wall. Fitted moments are drawn only for fits whose WallIndex equals
                        ' the current wall.
                        Try
                            If MOD_InclinometerMomentConnector.InclinometerMomentResult.ShowM = True Then
                                If DS.InclinoMomentFits IsNot Nothing Then
                                    If DS.InclinoMomentFits.Count > 0 Then
                                        For Each MI In DS.InclinoMomentFits
                                            If MI.WallIndex = jj Then
                                                MI.Draw_Moment(g, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            If MOD_InclinometerMomentConnector.InclinometerMomentResult.ShowMstage = True Then
                                If DS.Staging(jj).S(MyN).InclinoRead IsNot Nothing Then
                                    DS.Staging(jj).S(MyN).InclinoRead.Draw_Moment(g, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                                End If
                            End If

                        Catch ex As Exception

                        End Try
                    Next
                    ' Wall element moments are skipped when element results are hidden. When there
                    ' are no elements, execution jumps straight to the end of the moment block.
                    Try
                        If OptionHideWallElementResutls = False Then
                            If DS.WallElements.Count = 0 Then
                                GoTo nextoption
                            End If
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then

                                    ' Each element is drawn on its host wall's graph row, chosen
                                    ' by WallIndex, so it shares that wall's moment scale. A
                                    ' WallIndex above the highest wall index raises an error that
                                    ' the surrounding Catch swallows, which also skips the
                                    ' elements after it.
                                    Dim TempMindex As Integer = DS.WallElements(jj).WallIndex
                                    If Show_GlobalEnvelopes = True Then
                                        DS.WallElements(jj).Draw_MomentEnvelopeGlobal(g, MyN, DS.WallElements(jj), MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(TempMindex).MyGR(jjj), MyFont, P3.WallSections, P3.GeneralInfo)
                                    End If
                                    If Show_Envelopes = True Then
                                        DS.WallElements(jj).Draw_MomentEnvelope(g, MyN, DS.WallElements(jj), MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(TempMindex).MyGR(jjj), MyFont, P3.WallSections, P3.GeneralInfo)
                                    End If
                                    DS.WallElements(jj).Draw_Moment(g, MyN, MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, False, MyGR(TempMindex).MyGR(jjj), MyFont, P3.WallSections, P3.GeneralInfo)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
nextoption:
                End If

                ' Set after the moment block, whether or not flag 8 is on, so the fracture drawing
                ' follows the moment flag.
                HYDfractureResultViewOptions.ViewBendingMomentsFEM = MyDrawMyResults(8)

                ' Flag 9: shear. The shear row is found by code 2, with the same NRoll + 1
                ' fallback when no entry matches.
                If MyDrawMyResults(9) Then
                    NRoll = RollerY.GetUpperBound(0)
                    For jjj = 0 To NRoll
                        If RollerY(jjj) = 2 Then
                            Exit For
                        End If
                    Next
                    MY_WallNo = jjj

                    'Here for the shear lines
                    If DS.UseSprings = True Then
                        ShowMinMaxSprings = Show_MinMax
                    End If

                    ' Shear envelopes are drawn for every wall. The stage shear line, its tracker
                    ' values and the shear capacity values are added only for active walls.
                    For jj = 0 To DS.GetNumberOfWalls
                        MyGR(jj).MyGR(jjj).ScaleY = MyG.ScaleY

                        If Show_GlobalEnvelopes = True Then
                            Draw_ShearEnvelopeGlobal(g, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, ShowMinMaxSprings, DS)
                        End If
                        If Show_Envelopes = True Then
                            Draw_ShearEnvelope(g, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, ShowMinMaxSprings, DS.UseSprings, DS.ProjectInfo)
                        End If
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            Draw_Shear(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.UseSprings, DS.Staging(jj).MyWall, DS.ProjectInfo)
                            'HERE CAPTURE FROM WALL RESULTS
                            'WE LOOK FOR CLOSEST OBJECT/NODE
                            WallResultsTracker(jj).SetForShear(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            If Show_CapacityV = True Then
                                WallResultsTracker(jj).SetForShearCapLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                                WallResultsTracker(jj).SetForShearCapRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            End If
                        End If

                        ' Wall 0's shear scale is kept for the support reactions and the helical
                        ' pile drawing.
                        If jj = 0 Then
                            TempScaleShearSingleWall = MyGR(jj).MyGR(jjj).ScaleX
                        End If
                    Next
                    Try
                        If OptionHideWallElementResutls = False Then
                            ' Wall element shears are drawn on the host wall's shear row. The
                            ' regular envelope receives the host wall's stage data for MyN.
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then
                                    Dim TempMindex As Integer = DS.WallElements(jj).WallIndex
                                    If Show_GlobalEnvelopes = True Then
                                        DS.WallElements(jj).Draw_ShearEnvelopeGlobal(g, DS.WallElements(jj), MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(TempMindex).MyGR(jjj), MyFont, ShowMinMaxSprings, DS, P3.WallSections, MyN, P3.GeneralInfo)
                                    End If
                                    If Show_Envelopes = True Then
                                        DS.WallElements(jj).Draw_ShearEnvelope(g, DS.WallElements(jj), MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(TempMindex).MyGR(jjj), MyFont, ShowMinMaxSprings, DS.Staging(DS.WallElements(jj).WallIndex).S(MyN), P3.WallSections, MyN, DS)
                                    End If

                                    DS.WallElements(jj).Draw_Shear(g, MyN, MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(TempMindex).MyGR(jjj), MyFont, DS.Staging(TempMindex).S(MyN), DS, P3.WallSections)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try

                End If

                ' Rectangular sections (ShapeType other than 2) open the axial block only through
                ' flag 28. Cylindrical sections also open it through flag 35 for hoop forces.
                Dim AnyFEMresult As Boolean = False
                If DS.ShapeType <> 2 Then  'rectangular
                    AnyFEMresult = MyDrawMyResults(28)
                Else 'cylindrical
                    If MyDrawMyResults(28) = True Or MyDrawMyResults(35) = True Then
                        AnyFEMresult = True
                    End If
                End If
                'AXIAL RESULTS FOR THE WALL ARE IN coupleID = 4 (3 is for the integrated results!
                If AnyFEMresult Then
                    ' Finds the axial row by code 4. Hoop forces reuse the same row.
                    NRoll = RollerY.GetUpperBound(0)
                    For jjj = 0 To NRoll
                        If RollerY(jjj) = 4 Then
                            Exit For
                        End If
                    Next

                    If DS.UseSprings = True Then
                        ShowMinMaxSprings = Show_MinMax
                    End If

                    For jj = 0 To DS.GetNumberOfWalls
                        ' Unlike the moment rows, every wall's axial row is left on auto scale.
                        MyGR(jj).MyGR(jjj).UseAutoScale = True
                        MyGR(jj).MyGR(jjj).ScaleY = MyG.ScaleY
                        If MyDrawMyResults(28) Then

                            If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                                ' Geotechnical axial capacity is drawn under the axial force only
                                ' when it was calculated for this stage and piles are enabled
                                ' globally.
                                If DS.Staging(jj).S(MyN).AxialGeoIsCalculated = True Then
                                    If EnablePiles = True Then
                                        Draw_WallAxialGeoCap(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, False, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                                    End If
                                End If

                                ' The axial force line and its tracker value are produced for
                                ' active walls.
                                Draw_WallAxialForce(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, False, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                                WallResultsTracker(jj).SetForAxialLoad(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            End If
                            ' Wall 0's axial scale is captured only under flag 28 and then passed
                            ' to the support reactions.
                            If jj = 0 Then
                                TempScaleAxial = MyGR(jj).MyGR(jjj).ScaleX
                            End If
                        End If

                        ' Hoop forces are drawn only on cylindrical sections. They are drawn for
                        ' every wall regardless of activity, with wall 0's stage data passed as
                        ' stage info.
                        If MyDrawMyResults(35) And DS.ShapeType = 2 Then
                            Draw_WallHoopForce(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.Staging(0).S(MyN), DS)
                            WallResultsTracker(jj).SetForHoopForce(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                        End If
                    Next
                    ' Wall element axial forces go on the host wall's axial row and are skipped
                    ' when element results are hidden.
                    If MyDrawMyResults(28) Then
                        Try
                            If OptionHideWallElementResutls = False Then
                                For jj = 0 To DS.WallElements.Count - 1
                                    If DS.WallElements(jj).IsActive(MyN) = True Then
                                        Dim TempMindex As Integer = DS.WallElements(jj).WallIndex
                                        DS.WallElements(jj).Draw_AxialForce(g, MyN, DS.WallElements(jj), MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, False, MyGR(TempMindex).MyGR(jjj), MyFont, P3.WallSections, P3.GeneralInfo)
                                    End If
                                Next
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    'Here for the Hoop lines
                    If MyDrawMyResults(35) Then
                        ' Wall element hoop forces do not check ShapeType again here. For a
                        ' rectangular section this block is reached only when flag 28 opened the
                        ' axial block with flag 35 also on.
                        If OptionHideWallElementResutls = False Then
                            Try
                                For jj = 0 To DS.WallElements.Count - 1
                                    If DS.WallElements(jj).IsActive(MyN) = True Then
                                        Dim TempMindex As Integer = DS.WallElements(jj).WallIndex
                                        DS.WallElements(jj).Draw_Hoop(g, MyN, MyG, MyGR(TempMindex).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(TempMindex).MyGR(jjj), MyFont, DS.Staging(TempMindex).S(MyN), P3.WallSections, P3.GeneralInfo)
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    ' Intermediate MSE slip searches for this stage are drawn only when LEM
                    ' mobilisation was examined on wall 0's stage and the searches were stored for
                    ' the section.
                    If Show_IntermediateSliceResults = True Then
                        If DS.Staging(0).S(MyN).MSE_ExamineLEMmobilization = True And DS.StoreMSELEMsearches = True Then
                            Dim LEMM As MSE_LEM_MobResultsHolder =
                                             MSE_LEM_MobResultsHolder.ReturnFromStageNumber(DS.Results.MSE_LEM_Searches, MyN)
                            If LEMM IsNot Nothing Then
                                If LEMM.MSE_SlopeSearches IsNot Nothing Then
                                    If LEMM.MSE_SlopeSearches.Count > 0 Then
                                        For Each v In LEMM.MSE_SlopeSearches
                                            ' Each stored search is drawn inside its own try, so
                                            ' one bad surface does not hide the others.
                                            Try
                                                v.Draw_SlipSurfaceMSE(g, v, MyG, MyXo, MyYo)
                                            Catch ex As Exception

                                            End Try
                                        Next
                                    End If
                                    If ShowResultLegend = True Then
                                        ' The mobilisation legend sits 150 pixels left of the
                                        ' section's right edge, MyXo + (Xmax - Xmin) * ScaleX, at
                                        ' y = 25. For example, MyXo 50, extent 40 and ScaleX 20
                                        ' give x = 700.
                                        SlidingSurface.DrawShadeMeasureWithInterColorUpperLimit1(g, MyXo + (MyG.Xmax - MyG.Xmin) * MyG.ScaleX - 150, 25, 50, 100, "MSE Mob.", MyFontSmall)
                                    End If

                                End If
                            End If
                        End If
                    End If

                End If

                ' Combined-ratio shading is drawn for every wall without an activity check. Each
                ' wall is wrapped so a failure does not stop the others.
                If Show_Ratio_Combined = True Then
                    For jj = 0 To DS.GetNumberOfWalls
                        Try
                            Draw_CombinedRatio(g, MyN, DS.Staging(jj).Wres, MyG, MyXo, MyYo, MyFontSmall, DS.Staging(jj).MyWall, P3.WallSections)
                        Catch ex As Exception
                        End Try
                    Next
                    Try
                        If OptionHideWallElementResutls = False Then
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then
                                    DS.WallElements(jj).Draw_CombinedRatio(g, MyN, DS.WallElements(jj), MyG, MyXo, MyYo, MyFontSmall, P3.WallSections)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Moment-ratio shading is drawn only where the base wall is active at this stage,
                ' and is then repeated for visible wall elements.
                If Show_Ratio_Moment = True Then
                    For jj = 0 To DS.GetNumberOfWalls
                        Try
                            If DS.Staging(jj).S(MyN).BaseWallIsActive = True Then
                                Draw_MomentRatio(g, MyN, DS.Staging(jj).Wres, MyG, MyXo, MyYo, MyFontSmall, DS.Staging(jj).MyWall, P3.WallSections)
                            End If

                        Catch ex As Exception
                        End Try
                    Next
                    Try
                        If OptionHideWallElementResutls = False Then
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then
                                    DS.WallElements(jj).Draw_MomentRatio(g, MyN, DS.WallElements(jj), MyG, MyXo, MyYo, MyFontSmall, P3.WallSections)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Shear-ratio shading follows the same rule as the moment ratios. The main-wall
                ' call receives no wall sections, while the element call does.
                If Show_Ratio_Shear = True Then
                    For jj = 0 To DS.GetNumberOfWalls
                        Try
                            If DS.Staging(jj).S(MyN).BaseWallIsActive = True Then

                                Draw_ShearRatio(g, MyN, DS.Staging(jj).Wres, MyG, MyXo, MyYo, MyFontSmall, DS.Staging(jj).MyWall)
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                    Try
                        If OptionHideWallElementResutls = False Then
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then
                                    DS.WallElements(jj).Draw_ShearRatio(g, MyN, DS.WallElements(jj), MyG, MyXo, MyYo, MyFontSmall, P3.WallSections)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' The value -1 marks that no deflection scale was found, and it is passed as such
                ' to GetSettlementDrawScale when flag 10 is off. DrawDeflectionHere likewise stays
                ' -1 unless a deflection row is found.
                Dim TempScaleDeflectionUser As Double = -1
                Dim DrawDeflectionHere As Integer = -1 'initialize 
                ' Flag 10: deflections. The row is found by code 3.
                If MyDrawMyResults(10) Then
                    NRoll = RollerY.GetUpperBound(0)
                    For jjj = 0 To NRoll
                        If RollerY(jjj) = 3 Then
                            DrawDeflectionHere = jjj
                            Exit For
                        End If
                    Next

                    'Here for the displacement lines
                    For jj = 0 To DS.GetNumberOfWalls
                        If Show_GlobalEnvelopes = True Then
                            Draw_DeflectionsGlobal(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                        End If
                        If Show_Envelopes = True Then
                            Draw_DeflectionsEnvelope(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                        End If
                        If DS.Staging(jj).S(MyN).AnyWallIsActive = True Then
                            Draw_Deflections(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                        End If

                        'HERE SET FOR DISPLACEMENT
                        WallResultsTracker(jj).SetForDisplacement(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))

                        ' User-entered deflections are drawn for every wall and selected by
                        ' DSindex, the section's index in the project.
                        Draw_UserDeflections(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DSindex, 0, DS.ProjectInfo)

                        Try
                            If MOD_InclinometerMomentConnector.InclinometerMomentResult.ShowDXstage = True Then
                                If DS.Staging(jj).S(MyN).InclinoRead IsNot Nothing Then
                                    DS.Staging(jj).S(MyN).InclinoRead.Draw_Displacement(g, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo, True)
                                End If
                            End If
                            If MOD_InclinometerMomentConnector.InclinometerMomentResult.ShowDXfitted = True Then
                                If DS.Staging(jj).S(MyN).InclinoRead IsNot Nothing Then
                                    DS.Staging(jj).S(MyN).InclinoRead.Draw_DisplacementFitted(g, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo, True, False)
                                End If
                            End If
                            If MOD_InclinometerMomentConnector.InclinometerMomentResult.ShowDXpredicted = True Then
                                If DS.Staging(jj).S(MyN).InclinoRead IsNot Nothing Then
                                    DS.Staging(jj).S(MyN).InclinoRead.Draw_DisplacementPredicted(g, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo, True, False)
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    Next

                    ' Wall 0's deflection row scale becomes the user deflection scale, the pile
                    ' deflection scale and TempZ. TempZ is the default settlement scale and the
                    ' value passed to the support reactions.
                    TempScaleDeflectionUser = MyGR(0).MyGR(jjj).ScaleX
                    TempScaleDeflection = TempScaleDeflectionUser
                    TempZ = TempScaleDeflectionUser
                End If
                ' When flag 10 is off, TempZ is still 0, so the settlement scale defaults to 0
                ' unless flag 24 computes one below.
                ScaleSettlements = TempZ

                Try
                    If MyDrawMyResults(24) Then
                        ' The settlement scale is derived from the section, the stage and the
                        ' deflection scale. A deflection scale of -1 is passed when no deflections
                        ' were drawn.
                        ScaleSettlements = GetSettlementDrawScale(DS, MyN, MyG, TempScaleDeflectionUser)

                        ' Tunnel settlements are skipped when tunnels are hidden. Their horizontal
                        ' displacement part is drawn only when deflections (flag 10) are also on.
                        If HideTunnelsFEM = False Then
                            Try
                                Draw_TunnelSettlements(g, MyN, DS, MyG, ScaleSettlements, MyXo, MyYo, DS.ProjectInfo)
                            Catch ex As Exception

                            End Try
                            If MyDrawMyResults(10) Then
                                Try
                                    Draw_TunnelSettlementDX(g, MyN, DS, MyG, ScaleSettlements, MyXo, MyYo, DS.ProjectInfo)
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                        ' Surface settlements are drawn from each wall's stage data using the
                        ' shared settlement scale.
                        For jj = 0 To DS.GetNumberOfWalls
                            Draw_Settlements(g, MyN, DS.Staging(jj).S(MyN), MyG, ScaleSettlements, MyXo, MyYo, DS.ProjectInfo)
                        Next
                    End If
                Catch ex As Exception

                End Try

                ' Both the settlement view and the vertical displacement view of the fracture
                ' results follow flag 24.
                HYDfractureResultViewOptions.ViewSettlement = MyDrawMyResults(24)
                HYDfractureResultViewOptions.ViewDisplacementZ = MyDrawMyResults(24)

                ' Flag 29: hydraulic gradient on the row found by code 5. The left and right
                ' gradients are recorded per wall. Any failure abandons the rest of the block.
                If MyDrawMyResults(29) Then
                    Try
                        NRoll = RollerY.GetUpperBound(0)
                        For jjj = 0 To NRoll
                            If RollerY(jjj) = 5 Then
                                Exit For
                            End If
                        Next
                        For jj = 0 To DS.GetNumberOfWalls
                            Draw_HydraulicGradient(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)
                            WallResultsTracker(jj).SetForHYDLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            WallResultsTracker(jj).SetForHYDRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                        Next
                    Catch ex As Exception

                    End Try

                End If

                ' Flags 32, 31 and 30 all look up the row with code 6, so the shear, moment and
                ' combined ratio diagrams share one graph row and overlay each other.
                If MyDrawMyResults(32) Then
                    Try
                        NRoll = RollerY.GetUpperBound(0)
                        For jjj = 0 To NRoll
                            If RollerY(jjj) = 6 Then
                                Exit For
                            End If
                        Next
                        For jj = 0 To DS.GetNumberOfWalls
                            Draw_WallShearRatioDiagram(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(jj).MyGR(jjj), MyFont)
                            'reversed to true
                            WallResultsTracker(jj).SetForRATV(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                        Next
                        If OptionHideWallElementResutls = False Then
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then
                                    Dim MyW As Integer = DS.WallElements(jj).WallIndex 'translation to wall index
                                    DS.WallElements(jj).Draw_WallShearRatioDiagram(g, MyN, DS.WallElements(jj), MyG, MyGR(MyW).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(MyW).MyGR(jjj), MyFont)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try

                End If

                ' Flag 31: moment ratio diagram on the shared ratio row, tracked per wall and
                ' repeated for visible wall elements on their host rows.
                If MyDrawMyResults(31) Then
                    Try
                        NRoll = RollerY.GetUpperBound(0)
                        For jjj = 0 To NRoll
                            If RollerY(jjj) = 6 Then
                                Exit For
                            End If
                        Next
                        For jj = 0 To DS.GetNumberOfWalls
                            Draw_WallMomentRatioDiagram(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(jj).MyGR(jjj), MyFont)
                            'reversed to true
                            WallResultsTracker(jj).SetForRATM(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                        Next
                        If OptionHideWallElementResutls = False Then
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then
                                    Dim MyW As Integer = DS.WallElements(jj).WallIndex 'translation to wall index
                                    DS.WallElements(jj).Draw_WallMomentRatioDiagram(g, MyN, DS.WallElements(jj), MyG, MyGR(MyW).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(MyW).MyGR(jjj), MyFont)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try

                End If

                ' Flag 30: combined ratio diagram on the same shared row. Its tracker call comes
                ' before the trailing note, unlike the other two ratio blocks.
                If MyDrawMyResults(30) Then
                    Try
                        NRoll = RollerY.GetUpperBound(0)
                        For jjj = 0 To NRoll
                            If RollerY(jjj) = 6 Then
                                Exit For
                            End If
                        Next
                        For jj = 0 To DS.GetNumberOfWalls
                            Draw_WallCombinedRatioDiagram(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(jj).MyGR(jjj), MyFont)
                            WallResultsTracker(jj).SetForRATC(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            'reversed to true
                        Next
                        If OptionHideWallElementResutls = False Then
                            For jj = 0 To DS.WallElements.Count - 1
                                If DS.WallElements(jj).IsActive(MyN) = True Then
                                    Dim MyW As Integer = DS.WallElements(jj).WallIndex 'translation to wall index
                                    DS.WallElements(jj).Draw_WallCombinedRatioDiagram(g, MyN, DS.WallElements(jj), MyG, MyGR(MyW).MyGR(jjj).ScaleX, MyXo, MyYo, True, MyGR(MyW).MyGR(jjj), MyFont)
                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' Flag 36: undrained strength profile on the row found by code 7. Active and
                ' passive values are recorded on both sides of each wall.
                If MyDrawMyResults(36) Then
                    Try
                        NRoll = RollerY.GetUpperBound(0)
                        For jjj = 0 To NRoll
                            If RollerY(jjj) = 7 Then
                                Exit For
                            End If
                        Next
                        For jj = 0 To DS.GetNumberOfWalls
                            Draw_Su_Profile(g, MyN, DS.Staging(jj).Wres, MyG, MyGR(jj).MyGR(jjj).ScaleX, MyXo, MyYo, MyGR(jj).MyGR(jjj), MyFont, DS.ProjectInfo)

                            'SET VALUES more tracking
                            WallResultsTracker(jj).SetForSuActiveLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            WallResultsTracker(jj).SetForSuActiveRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            WallResultsTracker(jj).SetForSuPassLeft(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))
                            WallResultsTracker(jj).SetForSuPassRight(MyN, DS.Staging(jj).Wres, MyXo, MyYo, DS.Staging(jj).MyWall.X, MyG, MyGR(jj).MyGR(jjj))

                        Next
                    Catch ex As Exception

                    End Try
                End If


                ' All slope stability graphics read wall 0's stage data only. Each group is
                ' wrapped so a drawing error does not stop the remaining results.
                If DS.Staging(0).S(MyN).SlopeStabIsCalculated = True Then
                    If Show_IntermediateSliceResults = True Then
                        ' A fresh SlidingSurface instance serves only as the drawing helper for
                        ' the stored intermediate surfaces.
                        If DS.Staging(0).S(MyN).SlopeSurfaceIntermediate IsNot Nothing Then
                            Dim SlpSurface As New SlidingSurface
                            Try
                                SlpSurface.Draw_SlipSurfaceIntermediateLines(g, DS.Staging(0).S(MyN).SlopeSurfaceIntermediate, MyG, MyXo, MyYo)

                            Catch ex As Exception

                            End Try
                        End If
                    End If


                    ' Flag 19 draws the slip surface, optional slices, then the factor-of-safety
                    ' shading and grid at the integer-rounded origin.
                    If MyDrawMyResults(19) Then

                        Try
                            DS.Staging(0).S(MyN).SlopeSur.Draw_SlipSurface(g, DS.Staging(0).S(MyN).SlopeSur, MyG, MyXo, MyYo)
                            If Show_SliceResults = True Then
                                DS.Staging(0).S(MyN).SlopeSur.Draw_SlipSlices(g, DS.Staging(0).S(MyN).SlopeSur, MyG, MyXo, MyYo, Show_SlopeArrows, Show_SlopeNormal, Show_SlopeWater, Show_SlopeShear, ShowSlopeSelectedSlicesB1, ShowSlopeVALSB1)
                            End If

                            'here DRAW THE FACTOR OF SAFETY
                            Draw_SlopePointsFSShades(g, DS.Staging(0).MyWall, DS.Staging(0).S(MyN).SLP, MyG, DS.MyInfo, CInt(MyXo), CInt(MyYo), DS)
                            Draw_SlopeFSGrid(g, DS.Staging(0).S(MyN).SLP, MyG, DS.ProjectInfo, CInt(MyXo), CInt(MyYo))
                        Catch ex As Exception
                        End Try

                    End If


                    ' Flag 18 draws the slip surface and slices as well, but marks only the
                    ' critical point's factor of safety. With both flags on, the surface is
                    ' painted twice.
                    If MyDrawMyResults(18) Then
                        'here draw the slip surface save other code:
                        Try
                            DS.Staging(0).S(MyN).SlopeSur.Draw_SlipSurface(g, DS.Staging(0).S(MyN).SlopeSur, MyG, MyXo, MyYo)
                            If Show_SliceResults = True Then
                                DS.Staging(0).S(MyN).SlopeSur.Draw_SlipSlices(g, DS.Staging(0).S(MyN).SlopeSur, MyG, MyXo, MyYo, Show_SlopeArrows, Show_SlopeNormal, Show_SlopeWater, Show_SlopeShear, ShowSlopeSelectedSlicesB1, ShowSlopeVALSB1)
                            End If

                            Draw_SlopePointFS(g, DS.Staging(0).S(MyN).SLPcrit, MyG, DS.MyInfo, MyXo, MyYo)
                        Catch ex As Exception
                        End Try
                    End If
                    ' Critical-surface assumptions need either slope flag together with the
                    ' Show_SlopeCriticalAssume setting, and use the first slope search settings of
                    ' the section.
                    If MyDrawMyResults(18) Or MyDrawMyResults(19) Then

                        If Show_SlopeCriticalAssume = True Then
                            DrawSlopeCriticalAssumptions(g, DS.Staging(0).S(MyN).SLPcrit, DS.SlopeSR(0), DS.Staging(0).S(MyN).SlopeSur, DS, 0, MyG, MyFontSmall, MyXo, MyYo, MyN)
                        End If
                    End If

                End If
                ' Flag 38: active and passive critical surfaces. Each is drawn only once it has
                ' been calculated for that wall's stage.
                If MyDrawMyResults(38) Then
                    'draw active passive results
                    For jj = 0 To DS.GetNumberOfWalls
                        If DS.Staging(jj).S(MyN).ActiveCFS.IsCalculated = True Then
                            DS.Staging(jj).S(MyN).ActiveCFS.Draw(g, MyG, MyXo, MyYo)
                        End If
                        If DS.Staging(jj).S(MyN).PassiveCFS.IsCalculated = True Then
                            DS.Staging(jj).S(MyN).PassiveCFS.Draw(g, MyG, MyXo, MyYo)
                        End If
                    Next
                End If

                ' Tunnel results need at least one analysis mode in use, tunnels not hidden, and
                ' the FEM feature enabled.
                If DS.UseFE = True Or DS.UseSprings = True Or DS.UseConventional = True Then
                    If HideTunnelsFEM = False And ModMain.Enable_FEM = True Then
                        For jj = 0 To DS.TunnelInstances.Count - 1 'We check over all tunnels! so we can apply the same scale
                            ' Each tunnel's room for a diagram is 30% of its drawn size. For
                            ' example, a size of 6 with ScaleY 10 gives ScaleFound = 18 pixels.
                            Dim ScaleFound As Double = 0.3 * (DS.TunnelInstances(jj).getD(P3.TunnelSections) * MyG.ScaleY)
                            If jj = 0 Then
                                ' The first tunnel seeds the scales from its ranges at this stage.
                                ' For example, 18 / (Mmax - Mmin = 360) gives a ScaleMoment of
                                ' 0.05.
                                ScaleMoment = ScaleFound / (DS.TunnelInstances(jj).Mmax(MyN) - DS.TunnelInstances(jj).Mmin(MyN))
                                ScaleShear = ScaleFound / (DS.TunnelInstances(jj).shearmax(MyN) - DS.TunnelInstances(jj).shearmin(MyN))
                                ScaleAxial = ScaleFound / (DS.TunnelInstances(jj).Axialmax(MyN) - DS.TunnelInstances(jj).Axialmin(MyN))
                                ScaleDisp = ScaleFound / (DS.TunnelInstances(jj).dxmax(MyN) - DS.TunnelInstances(jj).dxmin(MyN))

                            End If
                            ' Every tunnel then lowers a scale if its own range needs less, so all
                            ' tunnels share the smallest scale. Shear and axial candidates are
                            ' enlarged by 4/3: a shear range of 240 gives 1.3333 * 18 / 240 = 0.1.
                            ' A zero range divides to Infinity, which Min ignores as long as
                            ' another tunnel gives a finite value.
                            ScaleMoment = Min(ScaleMoment, ScaleFound / (DS.TunnelInstances(jj).Mmax(MyN) - DS.TunnelInstances(jj).Mmin(MyN)))
                            ScaleShear = Min(ScaleShear, 1.3333333333333335 * ScaleFound / (DS.TunnelInstances(jj).shearmax(MyN) - DS.TunnelInstances(jj).shearmin(MyN)))
                            ScaleAxial = Min(ScaleAxial, 1.3333333333333335 * ScaleFound / (DS.TunnelInstances(jj).Axialmax(MyN) - DS.TunnelInstances(jj).Axialmin(MyN)))
                            ScaleDisp = Min(ScaleDisp, ScaleFound / (DS.TunnelInstances(jj).dxmax(MyN) - DS.TunnelInstances(jj).dxmin(MyN)))
                            ' The displacement scale must fit both the horizontal and the vertical
                            ' displacement ranges, so it takes the smaller of the two.
                            ScaleDisp = Min(ScaleDisp, ScaleFound / (DS.TunnelInstances(jj).dymax(MyN) - DS.TunnelInstances(jj).dymin(MyN)))

                        Next
                        ' Tunnels are drawn with the shared DrawMyResults flags rather than the
                        ' MyDrawMyResults argument, together with the computed scales and the
                        ' surcharge scale captured under flag 7.
                        Draw_tunnels(g, MyN, DrawMyResults, MyG, MyXo, MyYo, 100, 0, DS, MyGR, RollerY, yMIN3D, yMAX3D, P3, ScaleMoment, ScaleShear, ScaleAxial, ScaleDisp, ScaleXcsur)
                        If SegmentalJointResultHolder.ShowAllResults = True Then
                            ' Joint stresses use a quarter of the axial scale, converted to the
                            ' unit system. For example, ScaleAxial 0.04 gives 0.01, which is 1.44
                            ' in imperial units or 0.01 * ConvE otherwise.
                            Dim ScaleForce As Double = 0.25 * ScaleAxial
                            If DS.ProjectInfo.UnitSystem = MOD_ProjectManagement.unitsSystem.Imperial Then
                                ScaleForce = ScaleForce * 144 'from sq ft to sq inch
                            Else
                                ScaleForce = ScaleForce * DS.ProjectInfo.ConvE
                            End If
                            DrawSegmentalJointStressesTunnelInstances(g, MyN, DS.TunnelInstances, MyG, ScaleForce, MyXo, MyYo, Pens.OrangeRed, MyFontSmall, Brushes.Orange, Brushes.OrangeRed, DS.ProjectInfo)
                        End If
                        If SegmentalJointResultHolder.ShowJointRotations = True Then
                            ' Joint rotations are drawn with a fixed scale of 5, independent of
                            ' the tunnel scales.
                            DrawSegmentalJointRotationsTunnelInstances(g, MyN, DS.TunnelInstances, MyG, 5, MyXo, MyYo, Pens.Red, MyFontSmall, Brushes.Yellow, Brushes.Black, DS.ProjectInfo)
                        End If

                    End If
                End If


                ' Carries the wall 0 deflection scale (0 when flag 10 is off) into the
                ' support-reaction drawing.
                Dim TempYo As Double = TempZ

                ' Finds the row with code 0 and takes wall 0's ScaleX there as the scale passed on
                ' to support reactions and fracture results. It stays 0 when no such row exists or
                ' the search fails.
                If RollerY IsNot Nothing Then
                    Try

                        NRoll = RollerY.GetUpperBound(0)
                        For jjj = 0 To NRoll
                            If RollerY(jjj) = 0 Then
                                TempScaleHereM = MyGR(0).MyGR(jjj).ScaleX
                                Exit For
                            End If
                        Next
                    Catch ex1 As Exception
                        'for example, resistance does not have a moment line
                    End Try
                End If

                ' Support reactions are drawn after all wall diagrams, using the moment, shear,
                ' deflection and axial scales captured above. Any scale whose block was skipped
                ' arrives as 0.
                Draw_MyResultsSupportReactions(MyN, g, MyXo, MyYo, MyWidth, MyWidth, DS, DrawLegendHereB, MyFontTitle, MyFont, ShowSlopeVALSB1, ShowSlopeSelectedSlicesB1, MyDrawMyResults, DSindex, TempScaleMomentSingleWall, TempScaleShearSingleWall, TempYo, TempScaleHereM, TempScaleAxial, P3, MyG)

                Try
                    If MyDrawMyResults(21) Then
                        If DS.Staging(0).S(MyN).CostIsCalculated = True Then
                            ' The cost box is placed 200 pixels left of the project's right edge,
                            ' MyXo + (Right - Left) * ScaleX, and 40 pixels below MyYo, only when
                            ' costs were calculated for this stage.
                            DRAW_COST_ESTIMATION(DS.Staging(0).S(MyN), g, MyXo + (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * MyG.ScaleX - 200, MyYo + 40, Project3D)
                        End If
                    End If
                Catch ex As Exception

                End Try

                ' Lateral helical pile results for RT walls are drawn whenever the calculated
                ' block runs, independent of any result flag.
                MOD_DrawHelicalPileResults.DrawHelicalPileResults.DrawLateralAnalysisResultsRT_Wall(g, MyN, DrawMyResults, MyG, MyXo, MyYo, 100, 0, DS, MyGR, RollerY, yMIN3D, yMAX3D)

                ' Support element piles reuse the wall 0 moment, shear and deflection scales, and
                ' are drawn unless the caller passes False.
                If showSupportElements Then
                    MOD_DrawHelicalPileResults.DrawHelicalPileResults.Draw_SupportElement_Pile(DS.ProjectInfo, g, MyN, DrawMyResults, MyG, MyXo, MyYo, 100, 0, DS, MyGR, RollerY, yMIN3D, yMAX3D, TempScaleMomentSingleWall, TempScaleShearSingleWall, TempScaleDeflection)
                End If
            End If

            ' Stage time is drawn from wall 0's stage even when the stage or section is not
            ' calculated.
            Try
                If MyDrawMyResults(22) Then
                    Draw_StageTime(g, DS.Staging(0).S(MyN), MyXo, MyYo, P3.DEEP_COST(0))
                End If

            Catch ex As Exception

            End Try

            ' Hydraulic fracture results are drawn only when the stage has them and at least one
            ' fracture view option is on. The view options were set from the result flags above.
            If DS.HasHYDfractrureResults(MyN) = True Then
                If HYDfractureResultViewOptions.ViewAnyResults = True Then
                    'draw fracture extent
                    Dim FractureInfoHere As ProjectInformation = DS.ProjectInfo
                    ' The default fracture moment scale is wall 0's moment scale, or 0 when the
                    ' moment block was skipped. With FE analysis it is replaced below by a scale
                    ' fitted to the fracture results.
                    Dim ScaleMomentFEM As Double = TempScaleMomentSingleWall 'if OK, we can choose the same scale as the moment but that may lead to similar plots then for BM and AT
                    Dim ScaleMomentSoil As Double = 0
                    If DS.UseFE = True Then
                        Dim MaxM As Double = MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder.ReturnMaxMoment(DS.HydFractureRES)
                        If MaxM > 0 Then
                            ' A quarter of the drawn project height is given to the largest
                            ' moment. For example, Top - Bottom = 20, ScaleY 10 and MaxM 500 give
                            ' 0.25 * 200 / 500 = 0.1. A non-positive maximum keeps the default.
                            ScaleMomentFEM = 0.25 * (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * MyG.ScaleY / MaxM
                        End If
                        Dim MaxN As Double = MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder.ReturnMaxAxialOper(DS.HydFractureRES)
                        If MaxN > 0 Then
                            ' The soil-side scale uses the same quarter-height rule with the
                            ' largest operational axial value and stays 0 when that maximum is not
                            ' positive.
                            ScaleMomentSoil = 0.25 * (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * MyG.ScaleY / MaxN
                        End If
                    End If
                    Draw_HydfractureResultsDesignSection(g, MyN, DS, MyG, MyXo, MyYo, MyFontSmall, FractureInfoHere, HYDfractureResultViewOptions, TempScaleHereM, ScaleSettlements, ScaleMomentFEM, ScaleMomentSoil)
                End If

            End If

            Try
                ' The legend is drawn only when legends are on and the caller asked for it here.
                ' It uses the shared DrawMyResults and DrawResultsSettings, plus the wave, flood
                ' and fracture flags gathered above.
                If ShowResultLegend = True And DrawLegendHereB = True Then
                    DrawDesignSectionResultLegend(g, MyG, MyXo, MyYo, MyWidth, DrawMyResults, DrawResultsSettings, True, MyFont, False, DS.UseSprings, ShowWaves, ShowFlood, ShowHYDfracture, HYDfractureResultViewOptions)
                End If
            Catch ex As Exception

            End Try
        End Sub


    End Class

End Module


End Namespace
