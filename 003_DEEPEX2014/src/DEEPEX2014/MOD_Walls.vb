' Builds the descending array of wall node elevations, keeps the per-node result arrays sized to
' it, and looks up node indices and excavation height in it. SetUpWallElevations splits the wall
' from top to toe into Nd equal intervals. It then moves nodes onto soil surfaces, passive cutoff
' depths, supports, boring layer boundaries, wall element tops and sloped section vertices, and
' finally assigns slab indices. RedimALLParameters runs this per wall before resizing results,
' setting groundwater and building soil springs, so Nd and EL must be final before those steps.
' The lookup functions assume EL(0) is the highest node and elevations fall with index.
Namespace DEEPEX2014
Partial Public Module MOD_Walls
    ''' <summary>
    ''' Forwards to SetUpWallElevations with DS and Windex swapped into that overload's order; any
    ''' exception is discarded, so the caller cannot tell whether EL was fully built.
    ''' </summary>
    Public Sub SetUpWallElevationsNew(ByRef SP As List(Of Support), ByRef ST As StageHolder, ByRef MyB As Boring,
                                  ByRef DS As DesignSection, ByRef Windex As Integer, OptIncludeWallElements As Boolean, ByRef P3 As Project3D_Deep)

        Try
            SetUpWallElevations(SP, ST, MyB, Windex, DS, OptIncludeWallElements, P3)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses the stage holder's own WallResults and WallInstance as the target of the elevation
    ''' set-up.
    ''' </summary>
    Public Sub SetUpWallElevations(ByRef MySP As List(Of Support), ByRef MyST As StageHolder, ByRef MyB As Boring,
                                  ByVal Windex As Integer, ByRef DS As DesignSection, ByRef OptionIncludeWallElementsB As Boolean, ByRef P3 As Project3D_Deep)
        SetUpWallElevations(MySP, MyST, MyB, Windex, DS, OptionIncludeWallElementsB, MyST.Wres, MyST.MyWall, P3)
    End Sub
    ''' <summary>
    ''' Order matters: the uniform grid is built first, and each later pass moves existing nodes
    ''' onto a feature elevation. Only wall element tops and sloped section vertices can add nodes,
    ''' and those passes resync MyWall.Nd to the array length.
    ''' </summary>
    Public Sub SetUpWallElevations(ByRef MySP As List(Of Support), ByRef MyST As StageHolder, ByRef MyB As Boring,
                                  ByVal Windex As Integer, ByRef DS As DesignSection, ByRef OptionIncludeWallElementsB As Boolean,
                                  ByRef MyWres As WallResults, ByRef MyWall As WallInstance, ByRef P3 As Project3D_Deep)

        Dim i As Integer ' counter
        Dim tempELA, tempELB, Y1, Y2 As Double ' elevation of top and bottom of wall
        Dim ier, iel, ib, iex As Integer ' counters
        Dim temp1, temp11 As Double ' temp values

        Dim NST As Integer = DS.GetNumberOfStages()
        ' MaxEL keeps the declared wall top as a floor for TopEL when wall elements are included.
        Dim MaxEL As Double = MyWall.Top
        Dim TopEL As Double = MaxEL
        Dim E As Double
        ' Default toe elevation; for example Top 10 and L 15 give E = -5.
        E = MyWall.Top - MyWall.L

        ' For a non-berm section the vertical length comes from section height H plus key depth Yk
        ' when a key is used; for example Top 0, H 8, Yk 1 give E = -9 and L = 9. An inclined wall
        ' instead takes top and toe from the extreme y values of the staged section polygon.
        If MyWall.UseRT_Wall Then
            If Not P3.RT_WallSections(MyWall.MyRT_WallIndex).Type = eTypeOfWall.Berm Then
                E = MyWall.Top - P3.RT_WallSections(MyWall.MyRT_WallIndex).H
                MyWall.L = P3.RT_WallSections(MyWall.MyRT_WallIndex).H

                If P3.RT_WallSections(MyWall.MyRT_WallIndex).UseKey Then
                    E += -P3.RT_WallSections(MyWall.MyRT_WallIndex).Yk
                    MyWall.L += P3.RT_WallSections(MyWall.MyRT_WallIndex).Yk
                End If
                If MyWall.WallIsInclined Then
                    TopEL = Mod_Math.Array_FindMax(DS.Staging(Windex).RT_Wal.y)
                    E = Mod_Math.Array_FindMin(DS.Staging(Windex).RT_Wal.y)
                End If

            Else
                ' For a berm the top is the highest polygon vertex; the toe is the lowest vertex,
                ' or the first vertex y(0) when the section has a user key.
                TopEL = Mod_Math.Array_FindMax(DS.Staging(Windex).RT_Wal.y)
                If Not P3.RT_WallSections(MyWall.MyRT_WallIndex).UserHasKey Then
                    E = Mod_Math.Array_FindMin(DS.Staging(Windex).RT_Wal.y)
                Else
                    E = DS.Staging(Windex).RT_Wal.y(0)
                End If
                ' L is reset to the vertical span so that later uses of Top - L agree with the
                ' chosen toe.
                MyWall.L = TopEL - E
            End If

        Else
            If MyWall.WallIsInclined Then
                ' Only the vertical projection of the sloped length counts; for example L 10 at
                ' BetaWall 30 degrees gives E = Top - 8.66.
                E = MyWall.Top - MyWall.L * Math.Cos(MyWall.BetaWall * Math.PI / 180.0)
            End If
        End If

        Dim ElementsExist As Boolean = False
        ' When wall elements exist they set top and bottom, but TopEL never drops below MaxEL; a
        ' failure reverts TopEL to MaxEL while E keeps whatever value it had reached.
        If OptionIncludeWallElementsB Then
            Try
                If Not DS.WallElements Is Nothing Then
                    ier = DS.WallElements.Count - 1
                    TopEL = DS.WallElements(0).WallElementsTopEL(MyWall, DS.WallElements, Windex)
                    TopEL = Math.Max(MaxEL, TopEL)
                    ElementsExist = True
                    E = DS.WallElements(0).WallElementsBotEL(MyWall, DS.WallElements, Windex)
                Else
                    TopEL = MaxEL
                    ElementsExist = False
                End If
            Catch ex As Exception
                TopEL = MaxEL
                ElementsExist = False
            End Try
        End If

        ' tempELA is kept so that EL(0) can be restored after all the node moves below.
        tempELA = TopEL
        tempELB = E

        'First we set the element size
        temp1 = tempELA - tempELB
        ' Preserve keeps earlier values, but every entry from 0 to Nd is overwritten by the loop
        ' below.
        ReDim Preserve MyWres.RES.EL(MyWall.Nd)

        ' Equal spacing from top to toe; for example TopEL 10, E -10 and Nd 20 give a 1.0 step,
        ' with EL(0) = 10 and EL(20) = -10.
        For i = 0 To MyWall.Nd
            MyWres.RES.EL(i) = tempELA - temp1 * i / MyWall.Nd
        Next

        If MyWall.UseRT_Wall = 7 Then
            temp1 = DS.Staging(Windex).RT_Wal.y(0) + Math.Min(DS.Staging(Windex).RT_Wal.Th, DS.Staging(0).RT_Wal.Tt)
            If DS.Staging(Windex).RT_Wal.Type = eTypeOfWall.Vault_Complex Then
                temp1 = DS.Staging(Windex).RT_Wal.y(0) + 0.1
            End If
            MyWres.RT_Istem = Find_iAtEL(MyWres, temp1)
            'Find the location in array  corrisponding to tempSTMelev
            'If the element  does not exist then place it in
            'Put it a the top of the negative portion or for berm at zero
        End If

        ' Moves a node onto each stage's left surface elevation (last SurfaceL vertex). Within the
        ' interval that strictly brackets it, the closer node moves, a tie moves the lower node,
        ' and node 0 is never moved. For example EL 7 and 6 with surface 6.8 give Y1 0.2 and Y2
        ' 0.8, so EL becomes 6.8.
        For i = 0 To MyST.S.Count - 1
            iel = MyST.S(i).SurfaceL.GetUpperBound(0)
            temp1 = MyST.S(i).SurfaceL(iel).Y
            For ier = 1 To MyWall.Nd
                If temp1 < MyWres.RES.EL(ier - 1) And temp1 > MyWres.RES.EL(ier) Then 'The Soil surface is where the elevations must be redimensioned or adjust

                    Y1 = Math.Abs(MyWres.RES.EL(ier - 1) - temp1)
                    Y2 = Math.Abs(temp1 - MyWres.RES.EL(ier))

                    If Y1 < Y2 And ier - 1 > 0 Then
                        If ier - 1 > 0 Then MyWres.RES.EL(ier - 1) = temp1 ' Start first time around can't change zero
                    End If

                    If Y1 >= Y2 Then
                        MyWres.RES.EL(ier) = temp1
                    End If
                End If
                ' Once a node equals the surface, later intervals lie wholly below it, so the
                ' search can stop.
                If MyWres.RES.EL(ier) = temp1 Then Exit For ' Surface elevations are already lined up

            Next

        Next

        ' Same move for the first right-surface vertex, but over stages 0 to GetNumberOfStages
        ' inclusive, so S needs at least that many entries plus one.
        For i = 0 To DS.GetNumberOfStages
            iel = MyST.S(i).SurfaceL.GetUpperBound(0)
            temp1 = MyST.S(i).SurfaceR(0).Y
            For ier = 1 To MyWall.Nd
                If temp1 < MyWres.RES.EL(ier - 1) And temp1 > MyWres.RES.EL(ier) Then 'The Soil surface is where the elevations must be redimensioned or adjust

                    Y1 = Math.Abs(MyWres.RES.EL(ier - 1) - temp1)
                    Y2 = Math.Abs(temp1 - MyWres.RES.EL(ier))

                    If Y1 < Y2 And ier - 1 > 0 Then
                        If ier - 1 > 0 Then MyWres.RES.EL(ier - 1) = temp1 ' Start first time around can't change zero
                    End If

                    If Y1 >= Y2 Then
                        MyWres.RES.EL(ier) = temp1
                    End If
                End If
                If MyWres.RES.EL(ier) = temp1 Then Exit For ' Surface elevations are already lined up

            Next

        Next
        ' For resistance method 5 with a positive start depth, a node is placed at the lower of
        ' the two surfaces minus that depth; for example surfaces 5 and 3 with depth 2 give a node
        ' at 1.
        For i = 0 To MyST.S.Count - 1
            If Not MyST.S(i).Resist_PressureMethod = 5 Then Continue For
            If MyST.S(i).RES_PassiveSlopeSettings.DepthToStart <= 0 Then Continue For

            temp1 = Math.Min(MyST.S(i).SurfaceL(MyST.S(i).SurfaceL.GetUpperBound(0)).Y, MyST.S(i).SurfaceR(0).Y)
            temp1 -= MyST.S(i).RES_PassiveSlopeSettings.DepthToStart
            AdjustWallElevationsForPoint(MyWres, temp1)
        Next

        ' For other resistance methods that ignore passive pressure over a depth, the node goes at
        ' the lower surface minus that depth, found the same way.
        For i = 0 To MyST.S.Count - 1
            If MyST.S(i).Resist_PressureMethod = 5 Then Continue For
            If Not MyST.S(i).Resist_IgnorePassiveForEmbedmentDepth Then Continue For
            If MyST.S(i).Resist_IgnorePasssiveDepth <= 0 Then Continue For

            temp1 = Math.Min(MyST.S(i).SurfaceL(MyST.S(i).SurfaceL.GetUpperBound(0)).Y, MyST.S(i).SurfaceR(0).Y)
            temp1 -= MyST.S(i).Resist_IgnorePasssiveDepth
            AdjustWallElevationsForPoint(MyWres, temp1)
        Next

        ' ib points at the boring layer whose lower boundary, MyLayers(ib + 1).EL, is the next one
        ' to place on the wall.
        ib = 1
        If MySP.Count <> 0 Then
            iex = MySP.Count - 1
            ' AddedSP makes sure each support moves at most one node, even if it also falls in the
            ' next interval.
            Dim AddedSP As Boolean() = New Boolean(iex) {}

            For ier = 0 To MyWall.Nd - 1
                'Strut loop is from one to min length
                Try
                    For iel = 0 To iex
                        ' Only supports attached to this wall at either end are considered.
                        If MySP(iel).WallIndex <> Windex And MySP(iel).WallIndexEnd <> Windex Then Continue For
                        ' The support lies within the closed interval between nodes ier and ier +
                        ' 1. The closer node moves to it, except that node 0 stays put and its
                        ' lower neighbour takes the support when the support is strictly below the
                        ' top. Exit For limits each interval to one support.
                        If MySP(iel).Z <= MyWres.RES.EL(ier) And MySP(iel).Z >= MyWres.RES.EL(ier + 1) And Not AddedSP(iel) Then
                            temp1 = Math.Abs(MyWres.RES.EL(ier) - MySP(iel).Z)
                            temp11 = Math.Abs(MySP(iel).Z - MyWres.RES.EL(ier + 1))

                            If temp1 <= temp11 Then 'IF I am closer to the next element then 
                                If ier > 0 Then MyWres.RES.EL(ier) = MySP(iel).Z
                                If ier = 0 Then
                                    If MySP(iel).Z < MyWres.RES.EL(ier) Then MyWres.RES.EL(ier + 1) = MySP(iel).Z
                                End If
                                AddedSP(iel) = True
                                Exit For
                            End If
                            If temp1 > temp11 Then 'If I am closer to the element before it then 
                                MyWres.RES.EL(ier + 1) = MySP(iel).Z
                                AddedSP(iel) = True
                                Exit For
                            End If
                        End If
                    Next

                Catch ex As Exception

                End Try
            Next
        End If

        ' The last interval is skipped, so the toe node is never moved by a layer. Because ib
        ' advances only on a match, boundaries are placed only while they appear in order as the
        ' nodes are walked from the top.
        For ier = 0 To MyWall.Nd - 1
            If MyB.Nlayers <= 1 Then Continue For
            If ib >= MyB.Nlayers Then Continue For
            If ier + 1 >= MyWall.Nd Then Continue For
            ' A boundary matches when it lies at or below the upper node and strictly above the
            ' lower one; the closer node moves, and a tie moves the upper one.
            If MyB.MyLayers(ib + 1).EL <= MyWres.RES.EL(ier) And MyB.MyLayers(ib + 1).EL > MyWres.RES.EL(ier + 1) Then
                temp1 = Math.Abs(MyWres.RES.EL(ier) - MyB.MyLayers(ib + 1).EL)
                temp11 = Math.Abs(MyB.MyLayers(ib + 1).EL - MyWres.RES.EL(ier + 1))

                If temp1 <= temp11 Then 'This means that it is closer to the node above
                    MyWres.RES.EL(ier) = MyB.MyLayers(ib + 1).EL
                End If
                If temp1 > temp11 Then 'This means that it is closer to the node below
                    MyWres.RES.EL(ier + 1) = MyB.MyLayers(ib + 1).EL
                End If
                ib += 1
                ' ib is capped at Nlayers, and the guard above then stops further layer matching.
                If ib > MyB.Nlayers Then ib = (MyB.Nlayers)
            End If
        Next

        Try

            ' Inserting element top points can change the array length, so Nd is resynced to the
            ' new upper bound.
            If ElementsExist Then
                DS.WallElements(0).InsertWallElementTopPointsToWall(DS.WallElements, MyWres.RES.EL, Windex, MyWall.Top)

                MyWall.Nd = MyWres.RES.EL.GetUpperBound(0)
            End If
        Catch ex As Exception
        End Try

        'If the wall is an inclined RT wall then we must set the elements to the RT wall angles
        Try

            If MyWall.UseRT_Wall Then
                ' VB evaluates And before Or, so this runs for an inclined wall with a non-zero
                ' angle, or for any Vault_Complex section.
                If MyWall.WallIsInclined And Not MyWall.BetaWall = 0 Or DS.Staging(Windex).RT_Wal.Type = eTypeOfWall.Vault_Complex Then
                    With DS.Staging(Windex).RT_Wal
                        For i = 0 To .y.GetUpperBound(0)
                            iex = MyWres.RES.EL.GetUpperBound(0)
                            ' Each polygon vertex y is located by its nearest node; when that node
                            ' differs from the vertex, the elevation and index are handed to
                            ' Array_InsertPoint.
                            iel = Find_iAtEL(MyWres.RES.EL, .y(i))
                            If Not iel < 0 Then
                                If Not MyWres.RES.EL(iel) = .y(i) Then
                                    Array_InsertPoint(MyWres.RES.EL, .y(i), iel)
                                End If
                            End If
                        Next
                    End With
                End If
            End If
        Catch ex As Exception

        End Try

        'This is used to fill  at least one element under the wall if it exist
        Try
            ' When the bottom node lies below the nominal toe Top - L, the nearest node above the
            ' toe is moved onto it, and the nodes under it are left as elements below the wall.
            ' For example nodes 2, 1, 0, -1 with toe 0.5 move node 1 to 0.5.
            If MyWres.RES.EL(MyWres.RES.EL.GetUpperBound(0)) < MyWall.Top - MyWall.L Then
                temp1 = MyWall.Top - MyWall.L
                For i = MyWres.RES.EL.GetUpperBound(0) - 1 To 0 Step -1
                    If temp1 <= MyWres.RES.EL(i) And temp1 > MyWres.RES.EL(i + 1) Then
                        MyWres.RES.EL(i) = temp1
                        Exit For
                    End If
                    ' When the node below is already at or above the toe there is nothing to move,
                    ' and the search ends.
                    If MyWres.RES.EL(i + 1) >= temp1 Then Exit For 'This is when elevation it is found to be imbedeed

                Next
            End If
            ' Nd is resynced here even when no node moved, since the earlier insert passes may
            ' have grown the array.
            MyWall.Nd = MyWres.RES.EL.GetUpperBound(0)
        Catch ex As Exception

        End Try

        ' The layer pass can overwrite node 0, so the original top is reasserted before slab
        ' indices are assigned.
        MyWres.RES.EL(0) = tempELA
        ' Slab indices are sized to the final EL array, so this must stay the last step.
        AssignSlabIndexToWall(MyST, DS.GetWallSection(Windex, P3))

    End Sub


    ''' <summary>
    ''' Applies the same closer-node move as the surface passes, but over the whole EL array instead
    ''' of 0..Nd. temp1 is passed ByRef but is only read.
    ''' </summary>
    Public Sub AdjustWallElevationsForPoint(ByRef MyWL As WallResults, ByRef temp1 As Double)
        Dim ier As Integer
        Dim Y1, Y2 As Double
        For ier = 1 To MyWL.RES.EL.GetUpperBound(0)
            If temp1 < MyWL.RES.EL(ier - 1) And temp1 > MyWL.RES.EL(ier) Then 'The Soil surface is where the elevations must be redimensioned or adjust
                Y1 = Math.Abs(MyWL.RES.EL(ier - 1) - temp1)
                Y2 = Math.Abs(temp1 - MyWL.RES.EL(ier))

                If Y1 < Y2 And ier - 1 > 0 Then
                    If ier - 1 > 0 Then MyWL.RES.EL(ier - 1) = temp1 ' Start first time around can't change zero
                End If

                If Y1 >= Y2 Then
                    MyWL.RES.EL(ier) = temp1
                End If
            End If
            If MyWL.RES.EL(ier) = temp1 Then Exit For ' Surface elevations are already lined up
        Next
    End Sub
    ''' <summary>
    ''' Resizes the wall results to MyNST stages and W.Nd nodes, so it must run after the elevations
    ''' have fixed W.Nd.
    ''' </summary>
    Public Sub RedimensionWallParameters(ByRef MyW As WallResults, ByVal MyNST As Integer, ByRef DS As DesignSection,
                                     ByRef RedimRTB As Boolean, ByVal RTwindex As Integer, ByRef Windex As Integer, ByRef W As WallInstance, ByRef P3 As Project3D_Deep)
        Dim iST As Integer
        Dim NdW As Integer = W.Nd

        MyW.RedimWallResults(MyNST, NdW)
        MyW.RES.x = W.X

        If W.UseRT_Wall Then
            If RedimRTB Then
                Set_RT_Wall_Lines(DS.Staging(RTwindex).RT_Wal, W) 'important for extending to z of max length
                Redim_RT_Wall_Param(DS.Staging(RTwindex).RT_Wal, MyNST, True)
            End If
        End If

        MyW.GRV_BackLine = New List(Of RT_Line)

        If Not W.UseRT_Wall Then
            For iST = 0 To NdW
                ' Asin(1) is pi/2, so every node of a plain wall starts with both side angles
                ' vertical, in radians.
                MyW.BL(iST) = Math.Asin(1)
                MyW.BR(iST) = Math.Asin(1)
            Next

            If W.WallIsInclined Then 'Can set all W.BL and W.BR to the angle of the inclined wall
                Set_InclinedWallB(MyW, W)
            End If

        Else
            If RedimRTB Then
                ' For a sectioned wall the angles come from the staged polygon, and the polygon's
                ' elevations are then refined against the design section's boring.
                Set_RT_Wall_Angles(DS.Staging(RTwindex).RT_Wal, MyW, W)
                Refine_RT_Wall_EL(DS.Staging(RTwindex).RT_Wal, P3.Borings(DS.BoringIndex)) ' Adds points up to Max Defined Wall Length
            End If
        End If

        ' When the wall is driven at its back edge, one back line is created for each stage 0 to
        ' GetNumberOfStages, inclusive.
        If DS.Staging(RTwindex).RT_Wal.UseDriveAtBackEdge Then
            For iST = 0 To DS.GetNumberOfStages()
                MyW.GRV_BackLine.Add(New RT_Line)
            Next

        End If

        ' Per stage, supports on the base wall above the current wall top are deactivated; with no
        ' element list at all, the exception is caught and the step is skipped.
        Try
            If DS.WallElements.Count = 0 Then
            Else
                For iST = 0 To MyNST
                    DS.WallElements(0).DeactivateBaseWallSTRaboveCurrentWallTop(iST, MyW, DS.WallElements, Windex)
                Next
            End If

        Catch ex As Exception

        End Try

        MyW.Reset_Wall_XMLresults(NdW, MyNST)

    End Sub

    ''' <summary>
    ''' For walls 0 to NW inclusive, it runs elevation set-up, result resizing, groundwater, spring
    ''' strengths, at-rest springs and spring reset, in that order. Each later step has its own Try,
    ''' so a failure is kept only as text in tempError and does not stop the steps after it. Support
    ''' results are resized once after all walls.
    ''' </summary>
    Public Sub RedimALLParameters(ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
                                  ByRef UseCustomLineMode As Boolean, ByRef OptResetSuSVE As Boolean, OptPreserveSupportResults As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

        Dim tempError As String
        Dim NST As Integer = DS.GetNumberOfStages()
        Dim NW As Integer = DS.GetNumberOfWalls()
        For iW = 0 To NW
            'Use SetupWall Elevation to keep track of what is happening
            SetUpWallElevationsNew(DS.Supports, DS.Staging(iW), P3.Borings(DS.BoringIndex), DS, iW, True, P3)
            Try
                ' The same index iW is passed as both RTwindex and Windex, so the section polygon
                ' comes from the wall's own stage holder.
                RedimensionWallParameters(DS.Staging(iW).Wres, NST, DS, True, iW, iW, DS.Staging(iW).MyWall, P3)
            Catch ex As Exception
                tempError = ex.ToString
            End Try

            Try
                Set_GroundWaterEL(DS.Staging(iW).Water, 1, NST, DS, iW)
            Catch ex As Exception
                tempError = ex.ToString
            End Try

            Try
                ' Spring strengths for every wall are computed with the groundwater of stage
                ' holder 0.
                SetUp_SoilSpringStrengths(P3.Borings(DS.BoringIndex), DS.Staging(iW).Wres, DS.Staging(iW).S,
                                   DS.Staging(0).Water, P3.Soils, tempUserCode, DS, True, 0, UseCustomLineMode, OptResetSuSVE, DS.Staging(iW).MyWall, MyScratch, P3.Borings, P3.Soils, P3.SPT_Records, P3.CPTlogs, P3)
            Catch ex As Exception
                tempError = ex.ToString

            End Try

            Try
                SetUp_SoilSprings_AtRest(0, DS.Staging(iW).Wres)
            Catch ex As Exception
                tempError = ex.ToString
            End Try


            Try
                Reset_SoilSprings(0, DS.Staging(iW).Wres)

            Catch ex As Exception
                tempError = ex.ToString
            End Try


        Next

        'Reset the supports to the default settings
        REDIM_Support_Results(DS.GetNumberOfStages, DS.Supports, OptPreserveSupportResults, P3.Slabs, P3.GeneralInfo)

    End Sub

    ''' <summary>
    ''' Assigns a slab index to each node. Diaphragm elevations step down from the wall top by each
    ''' slab section length. For example Top 10 with lengths 4 and 3 give 10, 6, 3; nodes 10, 8, 6,
    ''' 4, 2 then get indices 0, 0, 1, 1, 2.
    ''' </summary>
    Public Sub AssignSlabIndexToWall(ByRef ST As StageHolder, ByRef Wsec As Wall)
        Dim Diaph() As Double
        Dim NumSl As Integer

        NumSl = ST.Wres.RES.EL.GetUpperBound(0)
        ' ReDim without Preserve resets every index to 0, which stays the result when multiple
        ' slabs are not used.
        ReDim ST.Wres.RES.SlabIndex(NumSl)

        If Wsec.UseMultipleSlabs And Wsec.Diaphragm.GetUpperBound(0) > 0 Then
            Dim NDI As Integer = Wsec.Diaphragm.GetUpperBound(0)

            ReDim Diaph(NDI)
            Diaph(0) = ST.MyWall.Top
            For i = 1 To NDI
                Diaph(i) = Diaph(i - 1) - Wsec.Lslabsection(i - 1)

            Next

            Dim iel, ir As Integer ' diaphram index
            iel = 0
            ir = iel + 1

            For i = 0 To NumSl
                ' After the last diaphragm every remaining node gets NDI. The index advances by at
                ' most one per node.
                If Not ir > NDI Then
                    If ST.Wres.RES.EL(i) > (Diaph(ir)) Then
                        ST.Wres.RES.SlabIndex(i) = iel
                    Else
                        iel = iel + 1
                        ir = ir + 1
                        ST.Wres.RES.SlabIndex(i) = iel
                    End If
                Else
                    ST.Wres.RES.SlabIndex(i) = NDI
                End If
            Next

        End If

        ' Nodes above the wall top, which exist when wall elements extend higher, are forced back
        ' to slab 0.
        If ST.MyWall.Top < ST.Wres.RES.EL(0) Then
            For i = 0 To ST.Wres.RES.EL.GetUpperBound(0)
                If ST.Wres.RES.EL(i) > ST.MyWall.Top Then ST.Wres.RES.SlabIndex(i) = 0
                If ST.Wres.RES.EL(i) <= ST.MyWall.Top Then Exit For
            Next

        End If
    End Sub
    ''' <summary>
    ''' Returns the first node at or below the lower of the two ground surfaces, or Nd when that
    ''' surface is below the bottom node. Equal surfaces use the right surface. For example nodes
    ''' 10, 9, 8, ... with surfaces 10 and 6.5 return the node at 6.
    ''' </summary>
    Public Function Find_iExc(ByRef MyW As WallResults, ByRef MyST As Stage) As Integer
        Dim iSL, iSR As Integer
        Dim i As Integer
        iSL = MyST.SurfaceL.GetUpperBound(0)
        iSR = 0
        Dim iW As Integer = 0
        If MyST.SurfaceL(iSL).Y >= MyST.SurfaceR(iSR).Y Then
            If MyST.SurfaceR(iSR).Y < MyW.RES.EL(MyW.Nd()) Then
                iW = MyW.Nd()
                Return iW
            End If
            For i = 0 To MyW.Nd()
                If MyW.RES.EL(i) <= MyST.SurfaceR(iSR).Y Then
                    iW = i
                    Return iW
                End If
            Next

        End If
        If MyST.SurfaceL(iSL).Y < MyST.SurfaceR(iSR).Y Then
            If MyST.SurfaceL(iSL).Y < MyW.RES.EL(MyW.Nd()) Then
                iW = MyW.Nd()
            Else
                For i = 0 To MyW.Nd()
                    If MyW.RES.EL(i) <= MyST.SurfaceL(iSL).Y Then
                        iW = i
                        Exit For
                    End If
                Next

            End If
        End If
        Return iW
    End Function

    ''' <summary>
    ''' Mirror of Find_iExc for the higher surface: the first node at or below it, with Nd when it
    ''' is below the bottom node; equal surfaces use the left surface.
    ''' </summary>
    Public Function Find_iSur(ByRef MyW As WallResults, ByRef MyST As Stage) As Integer
        Dim iSL, iSR As Integer
        Dim i As Integer
        iSL = MyST.SurfaceL.GetUpperBound(0)
        iSR = 0

        'We are finding the highest element in the array of wall elements that is below the surface elevation.  In some
        'cases it will be exactly at the surface, but may actually be right at the first element below ground surface.
        Dim iW As Integer = 0
        If MyST.SurfaceL(iSL).Y >= MyST.SurfaceR(iSR).Y Then
            If MyST.SurfaceL(iSL).Y < MyW.RES.EL(MyW.Nd()) Then
                iW = MyW.Nd()
                Return iW
            End If
            For i = 0 To MyW.Nd()
                If MyW.RES.EL(i) <= MyST.SurfaceL(iSL).Y Then
                    iW = i
                    Return iW
                End If
            Next

        End If
        If MyST.SurfaceL(iSL).Y < MyST.SurfaceR(iSR).Y Then
            If MyST.SurfaceR(iSR).Y < MyW.RES.EL(MyW.Nd()) Then
                iW = MyW.Nd()
            Else
                For i = 0 To MyW.Nd()
                    If MyW.RES.EL(i) <= MyST.SurfaceR(iSR).Y Then
                        iW = i
                        Exit For
                    End If
                Next

            End If
        End If
        Return iW
    End Function

    ''' <summary>
    ''' Returns the node nearer to ELtemp within the interval that brackets it, with a tie going to
    ''' the upper node. For example nodes 5 and 4 with ELtemp 4.5 return the index of 5. It returns
    ''' -1 when EL is Nothing or ELtemp is outside the range, unless it matches the bottom node to
    ''' five decimals.
    ''' </summary>
    Public Function Find_iAtEL(ByRef MyW As WallBeamResults, ByVal ELtemp As Double) As Integer
        Find_iAtEL = -1
        If MyW.EL Is Nothing Then Exit Function

        Dim i As Integer
        Dim D1, D2 As Double
        Dim nW As Integer
        nW = MyW.EL.GetUpperBound(0)
        For i = 0 To nW - 1
            If ELtemp <= MyW.EL(i) And ELtemp >= MyW.EL(i + 1) Then
                D1 = MyW.EL(i) - ELtemp
                D2 = ELtemp - MyW.EL(i + 1)
                If D1 <= D2 Then
                    Find_iAtEL = i
                    Exit Function
                Else
                    Find_iAtEL = i + 1
                    Exit Function

                End If
            End If
        Next

        'If Elevation does not exist then try and match the bottom one to see if they are just off by a few decimal points
        If Math.Round(ELtemp, 5) = Math.Round(MyW.EL(nW), 5) Then
            Find_iAtEL = nW
        End If

    End Function

    ''' <summary>
    ''' Same nearest-node rule applied to the WallResults elevation array.
    ''' </summary>
    Public Function Find_iAtEL(ByRef MyW As WallResults, ByVal ELtemp As Double) As Integer
        Find_iAtEL = -1
        If MyW.RES.EL Is Nothing Then Exit Function

        Dim i As Integer
        Dim D1, D2 As Double
        Dim nW As Integer
        nW = MyW.RES.EL.GetUpperBound(0)
        For i = 0 To nW - 1
            If ELtemp <= MyW.RES.EL(i) And ELtemp >= MyW.RES.EL(i + 1) Then
                D1 = MyW.RES.EL(i) - ELtemp
                D2 = ELtemp - MyW.RES.EL(i + 1)
                If D1 <= D2 Then
                    Find_iAtEL = i
                    Exit Function
                Else
                    Find_iAtEL = i + 1
                    Exit Function
                End If
            End If
        Next

        If Math.Round(ELtemp, 5) = Math.Round(MyW.RES.EL(nW), 5) Then
            Find_iAtEL = nW
        End If

    End Function
    ''' <summary>
    ''' Same nearest-node rule on a plain array, without a Nothing check on EL.
    ''' </summary>
    Public Function Find_iAtEL(ByRef EL() As Double, ByVal ELtemp As Double) As Integer
        Dim i As Integer
        Dim D1, D2 As Double
        Dim nW As Integer

        Find_iAtEL = -1
        nW = EL.GetUpperBound(0)
        For i = 0 To nW - 1
            If ELtemp <= EL(i) And ELtemp >= EL(i + 1) Then
                D1 = EL(i) - ELtemp
                D2 = ELtemp - EL(i + 1)
                If D1 <= D2 Then
                    Find_iAtEL = i
                    Exit Function
                Else
                    Find_iAtEL = i + 1
                    Exit Function

                End If
            End If
        Next

        If Math.Round(ELtemp, 5) = Math.Round(EL(nW), 5) Then
            Find_iAtEL = nW
        End If

    End Function
    ''' <summary>
    ''' Excavation height is the wall top minus the lower surface at stage Min(stage count, MyN),
    ''' and that surface is not taken below the wall foot. For example top 0, surfaces -6 and 0,
    ''' foot -15 give 6; a surface at -20 gives 15. The right wall is used only when UseRightWall is
    ''' set, and any exception returns 0.
    ''' </summary>
    Public Function Find_Hexc(ByRef nW As Integer, ByRef MyN As Integer,
                              ByRef DS As DesignSection) As Double

        Dim NST_Max As Integer

        Dim Y_Surface As Double
        Dim iW As Integer = 0

        Try
            NST_Max = Math.Min(DS.GetNumberOfStages, MyN)

            If DS.UseRightWall Then iW = nW
            Select Case iW
                Case 0
                    Y_Surface = Math.Min(DS.Staging(0).S(NST_Max).SurfaceL(DS.Staging(0).S(NST_Max).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(NST_Max).SurfaceR(0).Y)
                    Y_Surface = Math.Max(Y_Surface, DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L)
                Case 1
                    Y_Surface = Math.Min(DS.Staging(1).S(NST_Max).SurfaceL(DS.Staging(1).S(NST_Max).SurfaceL.GetUpperBound(0)).Y, DS.Staging(1).S(NST_Max).SurfaceR(0).Y)
                    Y_Surface = Math.Max(Y_Surface, DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L) ' Must be below the wall foot

            End Select
            Find_Hexc = DS.Staging(iW).MyWall.Top - Y_Surface

        Catch ex As Exception

        End Try

    End Function

End Module
End Namespace
