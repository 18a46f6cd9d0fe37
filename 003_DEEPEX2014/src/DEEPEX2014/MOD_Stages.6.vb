Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_Stages
    ''' <summary>
    ''' Rechecks every stage's surfaces around all walls, then realigns loads, footings, water and
    ''' tracks. The wall order (first stage, then last wall, then walls n-1 down to 1, then wall 0)
    ''' matters because each call reads the neighbour walls' staging.
    ''' </summary>
    Public Sub Recheck_Stages(ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

        Dim n As Integer = DS.GetNumberOfWalls
        DS.AdjustStagesForNoWalls()

        Dim i, j As Integer
        If DS.DontUseWalls = False Then
            If n > 0 Then
                'For several walls in cross section
                'in this case we need to recheck the surfaces w.r.t. the first left wall's respective stage's X and also the last right wall's X
                i = 0
                Recheck_StageCoord(DS.Staging(0).S, DS.Staging, MyI, DS, Project3D)  'VOID = rechecks the first stage
                i = n
                Recheck_StagePoints_OneWall(DS.Staging(i).S, DS.Staging(i).MyWall, DS.Staging(i - 1).MyWall, Nothing, P3.WallSections, DS.Staging(i).RT_Wal) 'VOID - uses a surface L + X point(s) from the last wall, and appends an X+100 to Surface R, also setting Surface R's Y = the surface L last point

                ' A list can be invoked in a function without ByRef, but you would have to Set it again with a return value call...
                ' Since everything is a reference type of list...he wouldn't need a Byref at all...
                'Therefore if empty W's are created, we need to go back to the original method where the surface L X,Y are copied to the surface R

                CopyStageSurfaceLeftSideToRight(DS.Staging(i).S, DS.Staging(i - 1).S)

                'Now we need to fix the RIGHT surfaces - from the last wall to the first (adjusts the right wall staging coordinates based on the next right wall's x and surface thickness
                For i = 0 To DS.GetNumberOfStages
                    ' The loop runs from 0 to GetNumberOfStages inclusive, so each stage list
                    ' needs GetNumberOfStages+1 entries. This pins the right end of the last
                    ' wall's right surfaces to the project right edge before the walls to its left
                    ' are rechecked.
                    DS.Staging(n).S(i).SurfaceR(DS.Staging(n).S(i).SurfaceR.GetUpperBound(0)).X = MyI.Right
                Next

                ' Walks right to left so that wall i is rechecked against wall i+1, which is
                ' already finished. With a single wall this loop does not run.
                For i = n - 1 To 1 Step -1
                    Recheck_StagePoints_OneWall(DS.Staging(i).S, DS.Staging(i).MyWall, DS.Staging(i - 1).MyWall, DS.MyWall(i + 1), P3.WallSections, DS.Staging(i).RT_Wal)
                    CopyStageSurfaceLeftSideToRight(DS.Staging(i).S, DS.Staging(i - 1).S)
                Next

                i = 0
                ' Wall 0 is passed Nothing as its left neighbour and is done last, after every
                ' wall to its right is set.
                Recheck_StagePoints_OneWall(DS.Staging(i).S, DS.Staging(i).MyWall, Nothing, DS.MyWall(i + 1), P3.WallSections, DS.Staging(i).RT_Wal) 'VOID - uses a surface R + X point(s) from the first R wall, and appends an X-100 to Surface L, also setting Surface L's Y = the surface R first point
                CopyStageSurfaceRightSideToLeft(DS.Staging(i).S, DS.Staging(i + 1).S)
                'this determines the left surface of each stage for the remaining walls....

            Else
                'for NO walls in the design section, then we fix stage 0 w.r.t. the MYI.RIGHT position.....
                'the Left location is the air space location.
                Recheck_StageCoord(DS.Staging(0).S, DS.Staging, MyI, DS, Project3D) 'VOID = rechecks the first stage
                Recheck_StagePoints_OneWall(DS.Staging(0).S, DS.Staging(0).MyWall, Nothing, Nothing, P3.WallSections, DS.Staging(0).RT_Wal) 'VOID - uses a surface R + X point(s) from the first R wall, and appends an X-100 to Surface L, also setting Surface L's Y = the surface R first point

            End If


            'Stage 0, only needs 'DS.Staging(0).MyWall' in the event that there is a Right wall!!!

            If DS.Staging(0).MyWall.UseRT_Wall Then
                Recheck_StagePoints_RT_Wall(DS.Staging(0).S, DS.Staging(0).RT_Wal, DS.Staging(0).MyWall)
                If DS.UseRightWall Then
                    For i = 0 To DS.GetNumberOfStages
                        ' Needs Staging(1) to exist whenever UseRightWall is set, or this throws
                        ' outside any Try.
                        Copy_Surface(DS.Staging(0).S(i).SurfaceR, DS.Staging(1).S(i).SurfaceL)
                    Next
                End If
            End If

            If DS.GetNumberOfWalls > 0 Then
                For j = 1 To DS.GetNumberOfWalls
                    If DS.Staging(j).MyWall.UseRT_Wall Then
                        ' The RT wall recheck can change wall j's surfaces, so the shared boundary
                        ' with wall j-1 is copied again for every stage.
                        Recheck_StagePoints_RT_Wall(DS.Staging(j).S, DS.Staging(j).RT_Wal, DS.Staging(j).MyWall)
                        For i = 0 To DS.GetNumberOfStages
                            Copy_Surface(DS.Staging(j).S(i).SurfaceL, DS.Staging(j - 1).S(i).SurfaceR)
                        Next
                        ' For the last wall only the first copy is made.
                        If j < DS.GetNumberOfWalls Then
                            For i = 0 To DS.GetNumberOfStages
                                Copy_Surface(DS.Staging(j).S(i).SurfaceR, DS.Staging(j + 1).S(i).SurfaceL)
                            Next
                        End If
                    End If
                Next
            End If
        End If

        ' Each load step below sits in its own empty Try/Catch. An exception discards the rest of
        ' that step only, and the later steps still run.
        Try
            Recheck_SupportLengths(DS.Supports, DS.Staging(0).S, DS.ProjectInfo, DS, Project3D)
        Catch ex As Exception
        End Try
        Try
            Recheck_SurchargeXY(DS.Surcharges, MyI, DS.Staging(0).S(0), DS, Project3D)
        Catch ex As Exception
        End Try
        Try
            If DS.Surcharges.Count <> 0 Then
                For i = 0 To DS.Surcharges.Count - 1
                    If DS.Surcharges(i).IsSurface = True Then
                        AdjustSurfaceSurcharge(DS.Surcharges(i), DS.Staging, DS)
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        'SURCHARGE.......
        Try
            ' Runs after AdjustSurfaceSurcharge so the removal sees the adjusted positions.
            Remove_BAD_SurfaceSurcharges(DS.Surcharges, DS)
        Catch ex As Exception
        End Try

        Try
            If DS.LineLoads.Count <> 0 Then
                Recheck_LineLoadXY(DS.LineLoads, MyI, DS.Staging(0).S(0), DS)
            End If
        Catch ex As Exception
        End Try
        Try
            If DS.LineLoads.Count <> 0 Then
                For i = 0 To DS.LineLoads.Count - 1
                    If DS.LineLoads(i).IsSurface Then
                        AdjustSurfaceLineLoad(DS.LineLoads(i), DS, P3)
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        If P3.Footings IsNot Nothing Then
            'Initialize Footings...........
            Try
                For i = 0 To P3.Footings.Count - 1
                    P3.Footings(i).AdjustFootingLevel(DS, P3)
                Next
            Catch ex As Exception

            End Try
        End If


        'Now we need to assign Z values to the surfaces
        MODwater.Set_GroundWaterEL(DS.Staging(0).Water, 0, DS.GetNumberOfStages, DS, 0) 'expects that water is fully contructed at stage 0....
        'We do not copy the water from stage 0 to the other stages.......
        If DS.GetNumberOfWalls > 0 Then
            For j = 1 To DS.GetNumberOfWalls
                For i = 0 To DS.GetNumberOfStages
                    ' Stages that do not set UseDifferentCenterWaterEL take the water Z of wall j
                    ' from the excavation level Zexc of wall j-1 at the same stage. This is
                    ' outside any Try, so a missing entry stops the routine.
                    If DS.Staging(j).S(i).UseDifferentCenterWaterEL = False Then DS.Water(j, i).Z = DS.Water(j - 1, i).Zexc
                Next
            Next
        End If

        'Prescribed Load.... fix to wall surcharges.
        'we need to adjust the x location of each wall-based prescribed stress switch to be = X of the wall face + W/2 ...
        Try
            If DS.PrescribedLoads.Count <> 0 Then
                For i = 0 To DS.PrescribedLoads.Count - 1
                    j = DS.PrescribedLoads(i).WallIndex
                    ' Places the load at the wall's centre line. For example, X = 10 and W = 0.6
                    ' gives 10.3. A WallIndex outside Staging throws, and only that load is
                    ' left unadjusted.
                    Try
                        DS.PrescribedLoads(i).X = DS.Staging(j).MyWall.X + DS.Staging(j).MyWall.W / 2.0
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception

        End Try


        Try
            DS.ExamineWallSurchargeLocations(P3)
        Catch ex As Exception
        End Try

        'Recheck if the Track is near the top of the embankment.....
        TrainTrackLoad.SetEmbankmentBasePTSallStagesAllTrains(DS, P3)

    End Sub
    ''' <summary>
    ''' Limits default to MyI.Left and MyI.Right. With a right wall and at least one wall, the right
    ''' limit becomes wall 1's X.
    ''' </summary>
    Public Sub Recheck_StageCoord(ByRef S As List(Of Stage), ByRef ST As List(Of StageHolder), ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        '  Recheck stage coordinates w.r.t. side cuts..
        '  Adjust the X coordinates of the surfaces to begin at the air space left side and extend to the air space right side
        'IMPORTANT

        'This void must be modified to take into account the X of Stage 0 and recalculate the SURFACE L and 
        'THIS VOID must work to include any cut in W(0) in the design if any..... Should NOT just be MYI.LEFT
        'it must ALSO take into accont "Cost.VB_ + .RIGHT" which will be W(S.COunt-1).X in the modified void....

        'Good idea by changing this void as well as "Recheck_StageCoord_OneWall" we are not completely changing the Left and right x coordinates
        ' of the staging coordinate lists.

        Dim Smax As Integer = S.Count - 1
        Dim Left As Double = MyI.Left
        Dim Right As Double = MyI.Right

        Dim nnwalls As Integer = DS.GetNumberOfWalls
        If DS.UseRightWall = True And nnwalls > 0 Then
            Right = ST(1).MyWall.X
        End If


        'for more than one wall, right[i] = staging(i+1) left x location
        'for one wall - stage 0 CAN have a different R X than stage 1 LX - than the original.
        'for one wall - stage 0 MAY NOT change the Left surface of stage 0, however it may adjust the right surface.....

        For i = 0 To Smax
TOP:
            Dim NN As Integer = S(i).SurfaceL.GetUpperBound(0)
            If ST(0).MyWall.WallIsInclined = True Then
                ' An inclined wall moves the last left point along the face by (Top - Y) *
                ' tan(BetaWall in degrees). For example, X = 5, Top = 0, Y = -4 and Beta = 10
                ' gives 5 + 4 * 0.176, about 5.71.
                S(i).SurfaceL(NN).X = ST(0).MyWall.X + (ST(0).MyWall.Top - S(i).SurfaceL(NN).Y) * Math.Tan((ST(0).MyWall.BetaWall * Math.PI) / 180)
            End If
            For J = 0 To NN
                ' Removes only interior points left of Left. The first and last points are never
                ' deleted.
                If S(i).SurfaceL(J).X < Left And J > 0 And J < NN Then
                    'delete this point as we are setting lower Y values of points WITHIN the air space.....
                    For k = J To NN - 1
                        S(i).SurfaceL(k).X = S(i).SurfaceL(k + 1).X
                        S(i).SurfaceL(k).Y = S(i).SurfaceL(k + 1).Y
                    Next
                    ReDim Preserve S(i).SurfaceL(0 To NN - 1)
                    ' The array just shrank, so the scan restarts for the same stage with a fresh
                    ' NN.
                    GoTo TOP
                End If
                ' Together with the next line, the first left point always ends at Left.
                If S(i).SurfaceL(J).X < Left And J = 0 Then S(i).SurfaceL(J).X = Left
                If S(i).SurfaceL(J).X > Left And J = 0 Then S(i).SurfaceL(J).X = Left
            Next
        Next

        Dim Nn2 As Integer
        Dim X1, X2, Y2 As Double
        Dim newN As Integer

        'Which points were legit and which are not acceptible..... 
        'We would set all points that are greater than or equal to the surface R point we used....

        If ST(0).MyWall.WallIsInclined = True Then
            For i As Integer = 0 To Smax
                ' The first right point sits at the wall face plus the section width, shifted by
                ' the same inclination term.
                S(i).SurfaceR(0).X = ST(0).MyWall.X + P3.WallSections(ST(0).MyWall.MyWallIndex).GetSectionWidth + (ST(0).MyWall.Top - S(i).SurfaceR(0).Y) * Math.Tan((ST(0).MyWall.BetaWall * Math.PI) / 180)
            Next
        Else
            For i As Integer = 0 To Smax
                If DS.Staging(0).MyWall.UseRT_Wall = False Then
                    Y2 = Y_Surface(i, Right, S(i), ST(0).MyWall, P3, False)
                Else
                    Y2 = Y_Surface(i, Right, S(i), ST(0).MyWall, DS.Staging(0).RT_Wal, P3)
                End If
                Nn2 = S(i).SurfaceR.GetUpperBound(0)
                ' A two-point surface simply has its end moved to Right at the ground level Y2.
                If Nn2 = 1 Then
                    S(i).SurfaceR(Nn2).X = Right
                    S(i).SurfaceR(Nn2).Y = Y2
                Else
                    'only worry about cutting points from N-1 down to 2

                    If S(i).SurfaceR(Nn2).X < Right Then  'this is more than the old code because we inadvertently SELECTED an Y2 where the surface's Corner point's X location may have been where we 
                        'wanted to place the point R(N).X x =Right +0.5
                        S(i).SurfaceR(Nn2).X = Right
                        S(i).SurfaceR(Nn2).Y = Y2
                    Else
                        ' Finds the first segment whose left end is below Right and whose right
                        ' end is at or beyond it. Points after that segment are dropped, and its
                        ' end is moved to (Right, Y2). Point 0 is never changed. If no segment
                        ' crosses Right, the surface stays as it is.
                        For J = 1 To Nn2
                            X1 = S(i).SurfaceR(J).X
                            X2 = S(i).SurfaceR(J - 1).X
                            If X1 >= Right And X2 < Right Then
                                newN = J  'O = Do not Touch!!!!!
                                ReDim Preserve S(i).SurfaceR(0 To J)
                                S(i).SurfaceR(newN).X = Right
                                S(i).SurfaceR(newN).Y = Y2
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
        End If
        If DS.UseRightWall = True Then
            If ST(0).MyWall.WallIsInclined = True Then
                For i As Integer = 0 To Smax
                    Nn2 = S(i).SurfaceR.GetUpperBound(0)
                    ' Puts the last right point on wall 1's face at that point's Y, then trims the
                    ' surface against that X just as above.
                    S(i).SurfaceR(Nn2).X = ST(1).MyWall.X + (ST(1).MyWall.Top - S(i).SurfaceR(Nn2).Y) * Math.Tan((ST(1).MyWall.BetaWall * Math.PI) / 180)

                    Right = S(i).SurfaceR(Nn2).X
                    Y2 = S(i).SurfaceR(Nn2).Y
                    For J = 1 To Nn2
                        X1 = S(i).SurfaceR(J).X
                        X2 = S(i).SurfaceR(J - 1).X
                        If X1 >= Right And X2 < Right Then
                            newN = J  'O = Do not Touch!!!!!
                            ReDim Preserve S(i).SurfaceR(0 To J)
                            S(i).SurfaceR(newN).X = Right
                            S(i).SurfaceR(newN).Y = Y2
                            Exit For
                        End If
                    Next

                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Both limits come from stage 0's own end points, so every later stage is trimmed to stage 0's
    ''' extent. Stage 0's end X values stay as they are.
    ''' </summary>
    Public Sub Recheck_StageCoord_OneWall(ByRef S As List(Of Stage), ByRef MyW As WallInstance, MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
        '  Recheck stage coordinates w.r.t. side cuts
        'This void is taken from Recheck_Stages but should be modified accordingly for 
        '1) Stage 0
        '2) Stage 1 - S.Count-1
        ' The calculus itself should be the same.....
        'Not the channges between 1 and S.count-1
        'However a new set of rules may be presented depending on what wall is being investigated,
        'e.g. Wall 1 (always the far left wall) is trivial  The surface R "should" not change with respect to chages in the surface wall load
        'however wall 2 surface R will change with respect to chages in the surface wall load (but still only for x > R(0].X)
        Dim Smax As Integer = S.Count - 1
        Dim Left As Double = S(0).SurfaceL(0).X
        Dim Right As Double = S(0).SurfaceR(S(0).SurfaceR.GetUpperBound(0)).X
        For i = 0 To Smax
TOP:
            Dim NN As Integer = S(i).SurfaceL.GetUpperBound(0)
            For J = 0 To NN
                If S(i).SurfaceL(J).X < Left And J > 0 And J < NN Then
                    'delete this point as we are setting lower Y values of points WITHIN the air space.....
                    For k = J To NN - 1
                        S(i).SurfaceL(k).X = S(i).SurfaceL(k + 1).X
                        S(i).SurfaceL(k).Y = S(i).SurfaceL(k + 1).Y
                    Next
                    ReDim Preserve S(i).SurfaceL(0 To NN - 1)
                    GoTo TOP
                End If
                If S(i).SurfaceL(J).X < Left And J = 0 Then S(i).SurfaceL(J).X = Left
                If S(i).SurfaceL(J).X > Left And J = 0 Then S(i).SurfaceL(J).X = Left
            Next
        Next

        Dim Nn2 As Integer
        Dim X1, X2, Y2 As Double
        Dim newN As Integer
        For i = 0 To Smax

            ' Ground level at Right for stage i. It becomes the Y of the new end point.
            Y2 = Y_Surface(i, Right, S(i), MyW, P3, False)

            Nn2 = S(i).SurfaceR.GetUpperBound(0)
            If Nn2 = 1 Then
                S(i).SurfaceR(Nn2).X = Right
                S(i).SurfaceR(Nn2).Y = Y2
            Else
                'only worry about cutting points from N-1 down to 2

                If S(i).SurfaceR(Nn2).X < Right Then  'this is more than the old code because we inadvertently SELECTED an Y2 where the surface's Corner point's X location may have been where we 
                    'wanted to place the point R(N).X x =Right +0.5
                    S(i).SurfaceR(Nn2).X = Right
                    S(i).SurfaceR(Nn2).Y = Y2
                Else
                    For J = 1 To Nn2
                        X1 = S(i).SurfaceR(J).X
                        X2 = S(i).SurfaceR(J - 1).X
                        If X1 >= Right And X2 < Right Then
                            newN = J  'O = Do not Touch!!!!!
                            ReDim Preserve S(i).SurfaceR(0 To J)
                            S(i).SurfaceR(newN).X = Right
                            S(i).SurfaceR(newN).Y = Y2
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
    End Sub

End Module
End Namespace
