' Edits a design section's walls and supports, mostly from parsed voice commands. Deleting a wall
' removes its staging entry and its items, shifts the wall indices of loads and supports, passes
' stage surfaces between neighbouring stagings and resets the section's X bounds. The gravity-wall
' and support handlers pair reason codes with spoken numbers and turn them into elevations and
' coordinates. The Add routines then append a Support to DS.Supports, size its per-stage arrays,
' recheck coordinates and lengths and refresh the bitmaps. Staging(i).S stage arrays,
' P3.RT_WallSections and DS.Supports are shared by all of these routines.
Imports DeepEx
Imports DeepExLinkcsharp
Imports System.Math
Imports Parallel = System.Threading.Tasks.Parallel
Imports DeepEX_API
Imports DeepEx_Speech
Imports DEEPEX2014
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

#Region "Deep Commands"

    Partial Public Class DeepCommandCenters

        Public Sub DELETE_WALL(ByRef iW As Integer, ByRef DS As DesignSection, ByRef nDES As Integer, ByRef P3 As Project3D_Deep)

            ' iW may equal mW, and after removal the loop below reads Staging(mW) with the reduced
            ' count, so the staging list holds one more entry than the wall count.
            Dim mW As Integer = DS.GetNumberOfWalls
            If mW = 0 Then Exit Sub
            If iW < 0 Or iW > mW Then Exit Sub
            Dim Xmax = DS.ProjectInfo.Right
            ' The right bound is captured before removal. It stays ProjectInfo.Right unless the
            ' last entry is deleted, in which case the right X limit of the entry before it
            ' becomes the new bound.
            If iW = mW Then Xmax = DS.Staging(mW - 1).S(0).GetRightXLimit
            DS.Staging.RemoveAt(iW)
            mW = DS.GetNumberOfWalls

            ' The wall count is re-read before this call, so mW from here on is the post-deletion
            ' count.
            DS.RemoveWallItems(iW, nDES, P3)

            If mW = 0 Then
                DS.UseRightWall = False
            Else

                ' ReCheck Supports
                For Each SS In DS.Supports
                    ' Indices at or above the deleted one shift down by one, so iW=2 turns 2 into
                    ' 1 and 3 into 2. An end index of -1 is below any iW, so it is left unchanged.
                    If Not SS.WallIndex < iW Then SS.WallIndex -= 1
                    If Not SS.WallIndexEnd < iW Then SS.WallIndexEnd -= 1
                    ' An end index is kept no lower than -1, the value AddTieback uses for a
                    ' support with no end wall.
                    If SS.WallIndexEnd < -1 Then SS.WallIndexEnd = -1
                Next

                ' Recheck LineLoads
                For Each LL In DS.LineLoads
                    ' Only line loads that sit on a wall are shifted. Loads off the walls keep
                    ' their index.
                    If LL.WallIndex >= iW And LL.IsOnWall Then
                        LL.WallIndex -= 1
                    End If
                Next

                ' Recheck Surcharges
                For Each SC In DS.Surcharges
                    If SC.IsOnWall And SC.WallIndex >= iW Then
                        SC.WallIndex -= 1
                    End If
                Next

                ' Recheck PrescribeConditions
                For Each PR In DS.PrescribedLoads
                    ' Unlike line loads and surcharges, prescribed loads are shifted with no
                    ' on-wall test.
                    If Not PR.WallIndex < iW Then
                        PR.WallIndex -= 1
                    End If
                Next

                ' Recheck Moment Loads
                For Each MR In DS.MomentLoads
                    If Not MR.WallIndex < iW Then
                        MR.WallIndex -= 1
                    End If
                Next

                ' Recheck Stages left side of Wall
                For I = 1 To mW
                    ' Each staging after the first is rechecked against its own wall and the wall
                    ' before it. Surface data is then passed to the preceding staging, so
                    ' neighbouring stagings agree after the indices shifted.
                    Call Recheck_StagePoints_OneWall(DS.Staging(I).S, DS.Staging(I).MyWall,
                                                 DS.MyWall(I - 1), Nothing, P3.WallSections, DS.Staging(I).RT_Wal)
                    CopyStageSurfaceLeftSideToRight(DS.Staging(I).S, DS.Staging(I - 1).S)
                Next

                ' Pass Stages from rightside of wall #iw to Left side of Wall #iw, unless iW =0 (left wall) or iw = mW (Right wall of last wall).
                If iW > 0 Then
                    ' When the last entry was deleted, iW is now mW+1 and Staging(iW) no longer
                    ' exists, so the water pass is skipped.
                    If Not iW > mW Then
                        PassLeftZSideWaterToRightZexc(DS.Staging(iW).S, DS.Staging(iW - 1).S)
                    End If
                    For I = 0 To mW
                        DS.PassStageSurfaceToNextWall(I)
                    Next
                End If

                'ReCheck Stages 
                Recheck_Stages(DS.ProjectInfo, DS, P3)
                ' Reset Calculated DS
                Call ResetCalculatedDesignSection(DS, False)

                ' The left bound comes from the first left surface point of stage 0 of the first
                ' staging. The right bound uses the Xmax captured before removal.
                DS.ProjectInfo.Left = DS.Staging(0).S(0).SurfaceL(0).X
                DS.MyInfo.Left = DS.ProjectInfo.Left
                DS.GlobalXY.Xmin = DS.ProjectInfo.Left

                DS.ProjectInfo.Right = Xmax
                DS.MyInfo.Right = Xmax
                DS.GlobalXY.Xmax = Xmax


            End If

        End Sub

        ''' <summary>
        ''' Reads the voice command's reason codes and numbers, then builds a gravity wall on the
        ''' left of the section.
        ''' </summary>
        Public Sub HandleAddGravityWall(ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection,
                                        ByRef DSindex As Integer, ByRef MyN1 As Integer)

            ' Each recognised code takes the next unused number in order. For codes {152, -53} and
            ' numbers {20, 6}, 152 gets 20 and -53 gets 6. Codes -55 and 151 take no number, and
            ' codes left over once the numbers run out are dropped.
            Dim MyParameters As New List(Of MyVoiceCommandReasonValue)
            Dim v As Integer = MyVC.MyNumber.Count - 1
            Dim n As Integer = -1
            For i = 0 To MyVC.MyReasonActs.Count - 1
                Dim x = MyVC.MyReasonActs(i)
                Select Case x
                    Case -56
                        ' heel block
                        If n < v Then
                            n += 1
                            Dim z As New MyVoiceCommandReasonValue With {.MyChoice = MyVC.MyReasonActs(i), .val = MyVC.MyNumber(n)}
                            MyParameters.Add(z)
                        End If
                    Case -55
                    Case -54
                        ' tieback elevation 
                        If n < v Then
                            n += 1
                            Dim z As New MyVoiceCommandReasonValue With {.MyChoice = MyVC.MyReasonActs(i), .val = MyVC.MyNumber(n)}
                            MyParameters.Add(z)
                        End If
                    Case -53
                        ' Wall Base Width
                        If n < v Then
                            n += 1
                            Dim z As New MyVoiceCommandReasonValue With {.MyChoice = MyVC.MyReasonActs(i), .val = MyVC.MyNumber(n)}
                            MyParameters.Add(z)
                        End If
                    Case 20
                        ' Wall Take over Height
                        If n < v Then
                            n += 1
                            Dim z As New MyVoiceCommandReasonValue With {.MyChoice = MyVC.MyReasonActs(i), .val = MyVC.MyNumber(n)}
                            MyParameters.Add(z)
                        End If
                    Case 152
                        'wall height
                        If n < v Then
                            n += 1
                            Dim z As New MyVoiceCommandReasonValue With {.MyChoice = MyVC.MyReasonActs(i), .val = MyVC.MyNumber(n)}
                            MyParameters.Add(z)
                        End If
                    Case 151
                        ' secondary action for tieback elevation indicator 
                End Select

            Next

            ' now start processing 
            ' 152            wall height 
            '-56, -53        wall base
            ' -54            horizontal tieback 
            Dim eiWallIndex As Integer = -1
            Dim ExcavationDepth As Integer = -1
            Dim tiElevation As Integer = -1
            Dim blHeight As Double = -1.0
            Dim baseWidth As Double = 1.0
            Dim DoIt As Boolean = False
            For Each m In MyParameters
                Select Case m.MyChoice
                    Case 152
                        DoIt = True
                        eiWallIndex = CInt(m.val)
                    Case 20
                        DoIt = True
                        ExcavationDepth = CInt(m.val)
                    Case -53
                        DoIt = True
                        baseWidth = m.val
                    Case -54
                        DoIt = True
                        tiElevation = CInt(m.val)
                    Case -56
                        DoIt = True
                        blHeight = m.val
                    Case -55
                End Select
            Next

            ' Nothing is built unless at least one valued code was found.
            If Not DoIt Then Exit Sub

            ' Arguments bind by position. Code 20's value becomes the stage number, -53's the
            ' clearance xClear, 152's the RT section index, -54's the wall-height override and
            ' -56's the stickup override.
            ADD_GenerateGravityWallOnLeftAtTopSurface(ExcavationDepth, DS(DSindex), baseWidth,
                                                      P3, eiWallIndex, tiElevation, blHeight)

        End Sub

        ''' <summary>
        ''' Inserts a retaining (RT) wall left of wall 0 at the current ground surface, then adds a
        ''' stage whose left surface fills to the wall top minus the stickup.
        ''' </summary>
        Public Shared Sub ADD_GenerateGravityWallOnLeftAtTopSurface(ByRef MyN1 As Integer, ByRef DS As DesignSection,
                                                                    ByRef xClear As Double, ByRef P3 As Project3D_Deep,
                                                                    Optional ByRef GR_Index As Integer = -1, Optional ByRef hWallTop1 As Double = -8.0,
                                                                    Optional ByRef hStickup1 As Double = -2.0, Optional baseWidth1 As Double = -1.0)

            Dim MyN As Integer = MyN1
            ' A negative stage number adds a new stage and uses the count returned afterwards as
            ' that stage's index.
            If MyN1 < 0 Then
                DS.AddStage(P3, "")
                MyN = DS.GetNumberOfStages
            End If
            Dim hWallTop As Double
            Dim hStickup As Double
            Dim baseWidth As Double
            Dim hBlock As Double
            ' Unit system 1 gets 8/2/6/2 for height, stickup, base width and block thickness. Any
            ' other system gets 2.5/0.5/2/0.6.
            If DS.ProjectInfo.UnitSystem = 1 Then
                hWallTop = 8.0
                hStickup = 2.0
                baseWidth = 6.0
                hBlock = 2.0
            Else
                hWallTop = 2.5
                hStickup = 0.5
                baseWidth = 2.0
                hBlock = 0.6
            End If
            ' Overrides apply only when positive, and the optional defaults of -8, -2 and -1 are
            ' all negative, so by default nothing is overridden.
            If hWallTop1 > 0.0 Then hWallTop = hWallTop1
            If hStickup1 > 0.0 Then hStickup = hStickup1
            If baseWidth1 > 0.0 Then baseWidth = baseWidth1

            Dim jj = P3.RT_WallSections.Count - 1
            Dim xL = DS.MyWall(0).X - xClear

            'Decide to create a new RT_WallSection
            Dim MyRT As RT_Wall
            Dim ibb As Double = 0.0
            ' With no section index given, the last RT section is cloned and reshaped into a new
            ' one. For B=6 and a block of 2, Xs = 6*0.75-2 = 2.5; for B=2 and 0.6 it is 0.9.
            If GR_Index < 0 Then
                MyRT = New RT_Wall
                Copy_RT_Wall(P3.RT_WallSections(jj), MyRT)
                MyRT.Name = "RT wall " & (jj + 1)
                MyRT.Type = 0
                MyRT.GeneralType = 0
                MyRT.UseKey = False
                MyRT.H = hWallTop
                MyRT.B = baseWidth
                MyRT.Th = hBlock
                MyRT.Tt = hBlock
                MyRT.Ts = hBlock
                MyRT.UseBackSlope = False
                MyRT.UseFrontSlope = False
                MyRT.Xs = Round(MyRT.B * 0.75 - hBlock, 1)

                MyRT.SetAllReinforcement(Rebars(5), 1)
                P3.RT_WallSections.Add(MyRT)
                jj = P3.RT_WallSections.Count - 1
            Else
                ' A given index is clamped to the last existing section.
                jj = Min(GR_Index, jj)
            End If
            MyRT = P3.RT_WallSections(jj)
            ' Height and base width are re-read from the chosen section, so an existing section's
            ' values take precedence over the overrides.
            hWallTop = MyRT.H
            baseWidth = MyRT.B

            ibb = MyRT.Xs
            ' For wall 0 at X=0, xClear=5, B=6 and Xs=2.5, xL = 0-5-6+2.5 = -8.5.
            xL = xL - baseWidth + ibb

            ' The ground elevation is read before the insertion. The code then configures
            ' Staging(0) as the inserted wall, since xL lies left of wall 0.
            Dim yS = DS.Staging(0).S(MyN).GetSurfaceELleft
            Call DS.InsertWallAtX(xL, MyN, P3)
            DS.Staging(0).MyWall.HasBaseFooting = False
            ' The base wall is inactive in every earlier stage and active from stage MyN.
            For g = 0 To MyN - 1
                DS.Staging(0).S(g).BaseWallIsActive = False
                DS.Staging(0).S(g).Drive_PressureMethod = 0
            Next
            DS.Staging(0).S(MyN).BaseWallIsActive = True
            DS.Staging(0).S(MyN).Drive_PressureMethod = 0

            DS.Staging(0).MyWall.L = hWallTop
            DS.Staging(0).MyWall.UseRT_Wall = True
            DS.Staging(0).MyWall.MyRT_WallIndex = jj
            ' The wall top is the ground level plus the wall height.
            DS.Staging(0).MyWall.Top = yS + hWallTop


            Call Copy_RT_Wall(MyRT, DS.Staging(0).RT_Wal)
            Set_RT_WallPath(DS.Staging(0).RT_Wal, DS.Staging(0).MyWall, DS.ProjectInfo, P3)
            Call DS.AddStage(P3, "")
            MyN = DS.GetNumberOfStages
            ' With ground 0, height 8 and stickup 2, the new stage's left surface is set to 6.
            yS = Round(yS + hWallTop - hStickup, 3)

            Call SetSurfaceLevelLeft(DS, yS, MyN, P3)

        End Sub

        ''' <summary>
        ''' Turns a support voice command into a tieback, strut, raker, floor slab or fixity on the
        ''' chosen wall.
        ''' </summary>
        Public Sub HandleSupportAdd(ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection,
                                    ByRef DSindex As Integer, ByRef MyN As Integer, Optional LaunchForm As Boolean = True, Optional MyWallIndxBase As Integer = 0,
                                    Optional MyWallIndxEnd As Integer = -1)

            Dim MyType As Integer = -1
            MyType = MyVC.ReturnSupportType()

            If MyType = -1 Then Exit Sub

            Dim val As Double
            Dim MyWindx As Integer = MyWallIndxBase
            ' Reason 126 selects wall 1, and the index is clamped to the wall count.
            If MyVC.MyReasonActs.Contains(126) Then
                MyWindx = 1
            End If
            MyWindx = Min(MyWindx, DS(DSindex).GetNumberOfWalls)

            Dim Isdepth = True
            ' Reason 5 is tested last, so it wins over 6 when both are present.
            If MyVC.MyReasonActs.Contains(6) Then Isdepth = False
            If MyVC.MyReasonActs.Contains(5) Then Isdepth = True
            Dim hstep As Double = 0.0
            ' With no spoken number, the elevation becomes the lower of the last left and first
            ' right surface points, plus a step of 2 (0.5 for unit systems above 1). Left -10 and
            ' right -6 give -8. It is treated as an elevation, not a depth.
            If MyVC.HasValidNumber Then
                val = MyVC.ReturnFirstValidNumber
            Else
                val = DS(DSindex).MyWall(MyWindx).Top - DS(DSindex).MyWall(MyWindx).L / 2.0
                hstep = 2.0
                If DS(DSindex).ProjectInfo.UnitSystem > 1 Then hstep = 0.5
                val = Min(DS(DSindex).Staging(MyWindx).S(MyN).SurfaceL(DS(DSindex).Staging(MyWindx).S(MyN).SurfaceL.GetUpperBound(0)).Y,
                          DS(DSindex).Staging(MyWindx).S(MyN).SurfaceR(0).Y)
                val = val + hstep
                Isdepth = False
            End If

            Select Case MyType
                Case 0
                    AddTieback(P3, DS(DSindex), DSindex, MyN, MyWindx, val, Isdepth, LaunchForm, MyWallIndxEnd)
                Case 1
                    AddStrut(P3, DS(DSindex), DSindex, MyN, MyWindx, val, Isdepth, LaunchForm)
                Case 2
                    AddRaker(P3, DS(DSindex), DSindex, MyN, MyWindx, val, Isdepth, LaunchForm)
                Case 3
                    AddFloorSlab(P3, DS(DSindex), DSindex, MyN, MyWindx, val, Isdepth, LaunchForm)
                Case 4
                    AddFixity(P3, DS(DSindex), DSindex, MyN, MyWindx, val, Isdepth, LaunchForm)
            End Select

        End Sub

        ''' <summary>
        ''' Turns a spoken value into a support elevation, measured from the active wall top for the
        ''' given stage.
        ''' </summary>
        Private Function SetSupportElevation(ByRef val As Double, ByRef DS As DesignSection, ByRef Windex As Integer,
                                             ByRef MyN As Integer, ByRef Isdepth As Boolean) As Double

            'This function adds in the provided value to the ground level, if it's a depth (case explicitly mentioned)
            'It then determines which is higher- the calculated MyY or the top of the wall (This handles the offset-swing poles)
            'Distance is from the TOP of the wall to the TOP of the support.

            Dim MyY = val
            Dim WindexFake = Max(Windex, 0)

            Dim grElevation As Double
            grElevation = DS.ReturnActiveWallTop(DS.Staging(Windex).MyWall, MyN, WindexFake, True)

            ' As a depth, a value of 5 with ground at 0 gives -5.
            If Isdepth Then
                MyY = grElevation - val
            End If

            ' An elevation above the wall top is reread as a depth. A value of 5 with the top and
            ' ground at 0 becomes -5.
            If MyY > DS.MyWall(WindexFake).Top Then
                MyY = grElevation - val
            End If

            Return MyY

        End Function

        ''' <summary>
        ''' Builds a default tieback from the wall, either anchored into the ground or spanning to a
        ''' second wall.
        ''' </summary>
        Public Sub AddTieback(ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef MyN As Integer,
                              ByRef Windex As Integer, ByRef val As Double, Optional IsDepth As Boolean = False,
                              Optional LaunchForm As Boolean = False, Optional WindxEnd As Integer = -1)

            Dim MyY, MyX1, MyX2, MyY2 As Double

            MyY = SetSupportElevation(val, DS, Windex, MyN, IsDepth)
            Dim WindexFake = Max(Windex, 0)

            'DO THIS FOR A GEN ONLY- the default 25 degrees from horizontal
            Dim MyLocation As Integer = DrivingSideBasic(DS, Windex, MyN)
            ' A positive driving side mirrors the 25 degrees to 155, so the anchor points the
            ' other way.
            Dim MyAngle = 25.0
            If MyLocation > 0 Then
                MyAngle = 180 - MyAngle
            End If

            Dim Lfix As Double = 50.0
            If DS.ProjectInfo.UnitSystem > 1 Then Lfix = 18.0
            ' The fixed length defaults to 50, or 18 for unit systems above 1, and EndFix is two
            ' thirds of it: 33 or 12.
            Dim EndFix = Round(Lfix * 2 / 3, 0)
            MyY2 = MyY
            If MyLocation = -1 Then
                MyX2 = DS.Staging(WindexFake).S(0).SurfaceR(0).X
            End If
            If MyLocation = 1 Then
                MyX2 = DS.MyWall(WindexFake).X
            End If

            ' With a distinct end wall the tieback is horizontal. It runs from the last left
            ' surface point to the end wall's X plus its section width, with no fixed length.
            If WindxEnd >= 0 And Not WindxEnd = WindexFake Then
                MyX2 = DS.Stages(WindexFake).SurfaceL(DS.Stages(WindexFake).SurfaceL.GetUpperBound(0)).X
                MyX1 = DS.MyWall(WindxEnd).X + DS.GetWallSection(WindxEnd, P3).GetSectionWidth
                MyY2 = MyY
                EndFix = 0
            Else
                ' At 25 degrees and a length of 50, the far end lies 45.32 to the left and 21.13
                ' below the start. At 155 degrees it lies to the right.
                MyX1 = MyX2 - Lfix * Cos(MyAngle * PI / 180.0)
                MyY2 = MyY2 - Lfix * Sin(MyAngle * PI / 180.0)
            End If
            ' The start point passed first is (MyX2, MyY) at the wall, and (MyX1, MyY2) is the far
            ' end. DS_Index is passed as the section number used for the bitmap refresh.
            AddNewTiebackWithForm(P3, DS.Supports, MyX2, MyY, MyX1, MyY2, EndFix, P3.Tiebacks(0), DS_Index, WindexFake, WindxEnd, MyN, -1, DS, DS_Index, LaunchForm)

            'WindxEnd -1 means there is no endindex 

        End Sub

        ''' <summary>
        ''' Appends the tieback, then, if asked, constructs the modify-support form for the support
        ''' just appended, which is the last index in DS.Supports.
        ''' </summary>
        Public Sub AddNewTiebackWithForm(ByRef P3 As Project3D_Deep, ByRef MySPR As List(Of Support), ByVal MyX1 As Double, ByVal MyY1 As Double,
                                              ByVal MyX2 As Double, ByVal MyY2 As Double, ByVal Lfix As Double, ByVal MyT As Tieback,
                                              ByVal nSectionCur As Integer, ByRef MyWallIndex As Integer, ByRef MyWallIndexEnd As Integer, ByRef StageCur As Integer,
                                              ByRef MyHeelBlockIndex As Integer, ByRef DS As DesignSection, ByRef DS_index As Integer, Optional LaunchForm As Boolean = False)

            AddNewTieback(MySPR, MyX1, MyY1, MyX2, MyY2, Lfix, nSectionCur, MyWallIndex, MyWallIndexEnd, StageCur, MyHeelBlockIndex, DS, P3)

            If LaunchForm Then
                Dim RTsupport As New FRM_ModSupport(DS.Supports.Count - 1, StageCur, DS_index, False)
            End If

        End Sub

        ''' <summary>
        ''' Appends a tieback Support whose geometry comes from its start (X1,Y1) and end (X2,Y2).
        ''' </summary>
        Public Sub AddNewTieback(ByRef MySPR As List(Of Support), ByVal MyX1 As Double, ByVal MyY1 As Double,
                                      ByVal MyX2 As Double, ByVal MyY2 As Double, ByVal Lfix As Double, ByVal nSectionCur As Integer,
                                      ByRef MyWallIndex As Integer, ByRef MyWallIndexEnd As Integer, ByRef StageCur As Integer,
                                 ByRef MyHeelBlockIndex As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

            Dim i, NS As Integer
            Dim MyAngle, LTotal As Double
            NS = DS.GetNumberOfStages


            ' A new tag is taken first, then changed if another support in the section already
            ' uses it.
            DS.TagManager.SetNextTagSupport()
            MySPR.Add(New Support)
            i = MySPR.Count - 1
            MySPR(i).Tag = DS.TagManager.ReturnCurrentSupportTag
            DS.TagManager.AdjustSupportTagAndCounterIfNotUnique(DS, MySPR(i).Tag)

            ' The per-stage arrays are sized for NS, and the loop fills indices 0 to NS.
            Redim_Support_Nstages(MySPR(i), NS, MyWallIndex)
            For J = 0 To NS
                MySPR(i).wL(J) = 0.6
            Next

            MySPR(i).Z = MyY1
            MySPR(i).X = MyX1
            MySPR(i).Type = 0
            MySPR(i).Index = 0
            ' The angle is the slope in degrees, plus 180 when the end lies right of the start. A
            ' start of (0,0) and an end of (45.32,-21.13) give -25+180 = 155. A horizontal tieback
            ' gets 180 when the end is to the right, otherwise 0.
            MyAngle = Atan((MyY1 - MyY2) / (MyX1 - MyX2)) * 180 / PI
            If MyX2 > MyX1 Then MyAngle = MyAngle + 180
            If MyY1 = MyY2 Then
                If MyX1 < MyX2 Then
                    MyAngle = 180
                Else : MyAngle = 0
                End If
            End If
            MySPR(i).Angle = Round(MyAngle, 2)
            If DS.MyInfo.UnitSystem = 1 Then
                MySPR(i).S = 10
            Else : MySPR(i).S = 3
            End If
            ' LTotal is the straight-line distance between the two points.
            LTotal = Math.Pow((Math.Pow(MyX1 - MyX2, 2) + Math.Pow(MyY1 - MyY2, 2)), 0.5)
            MySPR(i).Kx = 0.0
            MySPR(i).Rfix = 50.0

            MySPR(i).IsPermanent = False
            MySPR(i).WallIndex = MyWallIndex
            MySPR(i).WallIndexEnd = MyWallIndexEnd
            ' With no end wall the length splits 60/40, so 50 gives a free length of 30 and a
            ' fixed length of 20. Between two different walls, the free length is the horizontal
            ' span and there is no fixed length.
            If MySPR(i).WallIndexEnd < 0 Then
                MySPR(i).Lfree = Round(LTotal * 0.6, 2)
                MySPR(i).Lfix = Round(LTotal * 0.4, 2)
            Else
                'Determine if the end points of the tieback are on the same Wall
                'If they are not, then L free is the horizontal distance between start and end
                If Not MyWallIndex = MyWallIndexEnd Then
                    MySPR(i).Lfix = 0.0
                    MySPR(i).Lfree = Math.Abs(MyX2 - MyX1)
                End If
            End If


            MySPR(i).WaleBeamIndex = -1
            MySPR(i).WaleBeamIndexEnd = -1

            ' The support is activated from stage StageCur. Its coordinates, and the lengths of
            ' every support in the section, are then rechecked before the bitmaps refresh.
            ActivateSupportForStages(MySPR(i), True, False, StageCur, NS, NS)
            SetSupportEndFix(MySPR(i), True, True, 0, NS, NS)
            Recheck_SupportCoord(MySPR(i), DS.Staging(0).S, DS, P3)
            Recheck_SupportLengths(DS.Supports, DS.Staging(0).S, DS.ProjectInfo, DS, P3)
            UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)
            MySPR(i).IsConnectedToHeelBlock = False
            MySPR(i).HeelBlockConnectionIndex = -1
            ' The heel-block link is set after the length recheck, so the fixed length of zero it
            ' sets is not revisited here.
            If Not MyHeelBlockIndex < 0 Then
                MySPR(i).IsConnectedToHeelBlock = True
                MySPR(i).HeelBlockConnectionIndex = MyHeelBlockIndex
                MySPR(i).Lfix = 0.0
            End If

        End Sub

        ''' <summary>
        ''' Builds a default horizontal strut from wall 0 or wall 1, or one spanning both walls when
        ''' the section has a right wall.
        ''' </summary>
        Public Sub AddStrut(ByRef P3 As Project3D_Deep, ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef MyN As Integer,
                              ByRef Windex As Integer, ByRef val As Double, Optional IsDepth As Boolean = False,
                              Optional LaunchForm As Boolean = False)
            Dim MyY, MyX1, MyY1, MyX2, MyY2 As Double

            MyY = SetSupportElevation(val, DS, Windex, MyN, IsDepth)

            Dim WindexFake = Max(Windex, 0)

            Dim MyAngle = 180.0
            Dim WindxEnd = -1

            Dim MyLocation As Integer = DrivingSideBasic(DS, Windex, MyN)

            Dim Lfix As Double = 50.0
            If DS.ProjectInfo.UnitSystem > 1 Then Lfix = 18.0
            Dim EndFix = Round(Lfix * 2 / 3, 0)

            ' Only walls 0 and 1 set a start X. A driving side of -1 uses the first right surface
            ' point, and 1 uses the wall X.
            Select Case WindexFake
                Case 0
                    If MyLocation = -1 Then
                        MyX1 = DS.Staging(0).S(0).SurfaceR(0).X
                    End If
                    If MyLocation = 1 Then
                        MyX1 = DS.Staging(0).MyWall.X
                    End If
                Case 1
                    If MyLocation = -1 Then
                        MyX1 = DS.Staging(1).S(0).SurfaceR(0).X
                    End If
                    If MyLocation = 1 Then
                        MyX1 = DS.Staging(1).MyWall.X
                    End If

            End Select
            If MyLocation > 0 Then MyAngle = 0.0
            ' With a right wall, the strut always runs from wall 0 to wall 1 at 180 degrees.
            ' EndFix becomes the distance from the start to wall 1.
            If DS.UseRightWall Then
                WindexFake = 0
                WindxEnd = 1
                EndFix = DS.Staging(1).MyWall.X - MyX1
                MyAngle = 180.0
            End If
            MyY1 = MyY
            ' At 180 degrees the end lies Lfix to the right of the start, and at 0 degrees it lies
            ' Lfix to the left.
            MyX2 = MyX1 - Lfix * Cos(MyAngle * PI / 180.0)
            MyY2 = MyY1
            AddNewStrutWithForm(P3, DS.Supports, MyX1, MyY1, MyX2, MyY2, EndFix, P3.Struts(0), DS_Index, WindexFake, WindxEnd, MyN, DS, DS_Index, LaunchForm)

        End Sub

        ''' <summary>
        ''' Appends the strut, then, if asked, constructs the modify-support form for the last
        ''' support and re-examines the section's links.
        ''' </summary>
        Public Sub AddNewStrutWithForm(ByRef P3 As Project3D_Deep, ByRef MySPR As List(Of Support), ByVal MyX1 As Double, ByVal MyY1 As Double,
                                              ByVal MyX2 As Double, ByVal MyY2 As Double, ByVal Lfix As Double, ByVal MyST As Strut,
                                              ByVal nSectionCur As Integer, ByRef WallIndex As Integer, ByRef WallIndexEnd As Integer, ByRef StageCur As Integer, ByRef DS As DesignSection,
                                              ByVal DS_Index As Integer, Optional LaunchForm As Boolean = False)
            AddNewStrut(P3, MySPR, MyX1, MyY1, MyX2, MyY2, Lfix, MyST, nSectionCur, WallIndex, WallIndexEnd, StageCur, DS)

            If LaunchForm Then
                Dim RTsupport As New FRM_ModSupport(DS.Supports.Count - 1, StageCur, DS_Index, False)
                Call ExamineAllLinks(DS_Index, P3.DesignSections)
            End If

        End Sub

        ''' <summary>
        ''' Appends a strut Support, and for a two-wall strut rebuilds its start and free length
        ''' from the wall positions.
        ''' </summary>
        Public Sub AddNewStrut(ByRef P3 As Project3D_Deep, ByRef MySPR As List(Of Support), ByVal MyX1 As Double, ByVal MyY1 As Double,
                                          ByVal MyX2 As Double, ByVal MyY2 As Double, ByVal Lfix As Double, ByVal MyST As Strut,
                                          ByVal nSectionCur As Integer, ByRef WallIndex As Integer, ByRef WallIndexEnd As Integer, ByRef StageCur As Integer, ByRef DS As DesignSection)

            Dim i, NS As Integer
            Dim MyAngle, LTotal As Double

            ' The stage count comes from P3.DesignSections(nSectionCur), not from DS, so the two
            ' are expected to be the same section.
            NS = P3.DesignSections(nSectionCur).GetNumberOfStages

            DS.TagManager.SetNextTagSupport()
            MySPR.Add(New Support)
            i = MySPR.Count - 1
            MySPR(i).Tag = DS.TagManager.ReturnCurrentSupportTag
            DS.TagManager.AdjustSupportTagAndCounterIfNotUnique(DS, MySPR(i).Tag)

            Redim_Support_Nstages(MySPR(i), NS, WallIndex)
            ' The thermal strain and temperature arrays start at zero for every stage, and the
            ' load factor starts at 0.6.
            For J = 0 To NS
                MySPR(i).wL(J) = 0.6
                MySPR(i).ThermalE(J) = 0
                MySPR(i).Temperature(J) = 0
            Next
            MySPR(i).BetaTemp = 0.7
            MySPR(i).Z = MyY1
            MySPR(i).X = MyX1
            MySPR(i).Type = 1
            MySPR(i).Index = 0
            ' A strut is horizontal, so its angle is 180 when the end lies to the right and 0
            ' otherwise. The free length is the horizontal distance between the two points.
            If MyX1 < MyX2 Then
                MyAngle = 180
            Else : MyAngle = 0.0
            End If
            MySPR(i).Angle = MyAngle
            If P3.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                MySPR(i).S = 10
            Else : MySPR(i).S = 3
            End If
            LTotal = Math.Abs(MyX1 - MyX2)
            MySPR(i).Lfree = Round(LTotal, 2)
            MySPR(i).Lfix = 0
            MySPR(i).Kx = 0.0
            MySPR(i).Rfix = 50.0
            MySPR(i).IsPermanent = False

            MySPR(i).WaleBeamIndex = -1
            MySPR(i).WaleBeamIndexEnd = -1
            MySPR(i).WallIndexEnd = WallIndexEnd

            ActivateSupportForStages(MySPR(i), True, False, StageCur, NS, NS)
            SetSupportEndFix(MySPR(i), True, True, 0, NS, NS)

            ' A two-wall strut starts at the inner face of its wall, the wall X plus the section
            ' width. Wall 0 at X=0 with width 2 and wall 1 at X=40 give X=2 and a free length of
            ' 38.
            If Not MySPR(i).WallIndexEnd < 0 Then
                MySPR(i).Angle = 180.0
                MySPR(i).X = P3.DesignSections(nSectionCur).MyWall(MySPR(i).WallIndex).X + P3.DesignSections(nSectionCur).GetWallSection(MySPR(i).WallIndex, P3).GetSectionWidth
                MySPR(i).Lfree = Round(P3.DesignSections(nSectionCur).MyWall(MySPR(i).WallIndexEnd).X - MySPR(i).X, 3)
                ' The indices are swapped so the lower wall index comes first.
                If MySPR(i).WallIndex > MySPR(i).WallIndexEnd Then
                    SwapValues(MySPR(i).WallIndexEnd, MySPR(i).WallIndex)
                End If
            End If

            UpdateBitmapsNow(P3.DesignSections, False, nSectionCur)

        End Sub


    End Class

#End Region


End Module
End Namespace
