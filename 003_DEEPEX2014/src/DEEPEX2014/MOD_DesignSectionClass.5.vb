' Brings a design section's walls, wall elements and supports into step with the stages and the
' project, and answers questions about which walls are active and over what elevations.
' SetStageWallActivations caches, for each wall and stage, an activity flag and an active top and
' bottom elevation; it gets them from WallIsActive, ReturnActiveWallBottom and
' ReturnActiveWallTop, which read the base-wall flag and the wall elements.
' Check_If_A_Wall_Is_Active_OneDS and PassAnyWallActiveState read or refresh that cached flag.
' Other routines clamp tieback material indexes, copy RT wall sections into the staging data,
' place the slope-search centre at the lowest support, and choose the wall safety factor from soil
' codes or user input.
Imports System.IO
Imports System.Linq
Imports DEEPEX2014.MOD_Materials
Namespace DEEPEX2014
    Partial Module MOD_DesignSectionClass
        Partial Public Class DesignSection

            ''' <summary>
            ''' When OptOnlyForSoldierPileWalls is set, the work is skipped unless a wall of
            ''' WallType 0 is used. With only the left wall, that means wall 0. With both walls,
            ''' either one will do, and the routine exits only when both differ from 0. It then
            ''' re-examines each wall element against its own wall section, and after that rechecks
            ''' support lengths against the stages of wall 0.
            ''' </summary>
            Public Sub ExamineSupportAndWallElementLengths(OptOnlyForSoldierPileWalls As Boolean,
                                                            ByRef P3 As Project3D_Deep)
                If OptOnlyForSoldierPileWalls Then
                    If Not UseRightWall Then
                        'Left Wall Only
                        If Staging(0).MyWall.WallType() <> 0 Then
                            Exit Sub
                        End If
                    Else
                        If Staging(0).MyWall.WallType() <> 0 And Staging(1).MyWall.WallType() <> 0 Then
                            Exit Sub
                        End If
                    End If
                End If

                If WallElements.Count <> 0 Then
                    For CK = 0 To WallElements.Count - 1
                        WallElements(CK).ExaminePosition(GetWallSection(WallElements(CK).WallIndex, P3), P3.WallSections,
                                                         MyWall(WallElements(CK).WallIndex), P3.GeneralInfo)
                    Next
                End If
                If Supports.Count <> 0 Then
                    Recheck_SupportLengths(Supports, Staging(0).S, ProjectInfo, Me, P3)
                End If

            End Sub
            ''' <summary>
            ''' Works only for centre search methods 4 and 5, and changes Xc and zc in place. Method
            ''' 5 with a right wall uses the supports on wall 1; every other case keeps Windex at
            ''' its default of 0. zc becomes the lowest elevation among that wall's supports at
            ''' stage MyN. Xc becomes the wall's X, or the X of the first right-surface point when
            ''' DR_Side is not positive. If no supports are found, both outputs keep the values the
            ''' caller passed in.
            ''' </summary>
            Public Sub AdjustSlopeSearchCenterForLowestSupport(
                ByRef SL As SlopeSearch,
                ByRef MyN As Integer,
                ByRef Xc As Double,
                ByRef zc As Double)
                If Not (SL.CenterSearchMethod = 4 Or SL.CenterSearchMethod = 5) Then Exit Sub
                Dim Windex As Integer
                If UseRightWall And SL.CenterSearchMethod = 5 Then
                    Windex = 1
                End If
                Dim TempList As New List(Of Integer)
                TempList = ListOfSupportsAtWall(Windex, MyN, False, False)
                If TempList.Count = 0 Then Exit Sub 'nothing to do
                zc = ListOfSupportsGetLowestEL(TempList)
                Select Case Windex
                    Case 0
                        If Not (Staging(0).S(MyN).DR_Side > 0) Then
                            'Struct_PinPin will auto-compute DR_Side, so need to use wall if that is the case
                            Xc = Staging(0).S(MyN).SurfaceR(0).X
                        Else
                            Xc = Staging(0).MyWall.X
                        End If
                    Case 1
                        If Not (Staging(1).S(MyN).DR_Side > 0) Then
                            Xc = Staging(1).S(MyN).SurfaceR(0).X
                        Else
                            Xc = Staging(1).MyWall.X
                        End If
                End Select
            End Sub
            Public Sub PassToDS_WallSec_Mat(ByRef MSTL() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MCON() As StructuralMaterial,
                                            ByRef P3 As Project3D_Deep)

                Dim TempInt As Integer
                Dim TempInt0 As Integer

                ' The tieback's material index is clamped to the last rebar steel entry before it
                ' is used, so an index of 5 with an upper bound of 3 becomes 3. Fy then takes that
                ' material's Ft(0). An exception ends the loop at that tieback and leaves the rest
                ' unchanged.
                Try
                    'FROM Project.RebarSteel
                    TempInt0 = P3.RebarSteel.GetUpperBound(0)
                    For N = 0 To P3.Tiebacks.GetUpperBound(0)
                        P3.Tiebacks(N).RebarMatIndex = Math.Min(P3.Tiebacks(N).RebarMatIndex, TempInt0)
                        P3.Tiebacks(N).Fy = P3.RebarSteel(P3.Tiebacks(N).RebarMatIndex).Ft(0)
                    Next

                Catch ex As Exception
                End Try

                ' For each wall that uses an RT wall, the project's RT wall section selected by
                ' MyRT_WallIndex is copied into the wall's staging data, and then its path is set.
                ' The loop runs up to and including the value GetNumberOfWalls returns. An
                ' exception stops the remaining walls without reporting an error.
                Try
                    '-----RT_WALL SECTIONS
                    For N = 0 To GetNumberOfWalls()
                        If UseRT_Wall(N) Then
                            TempInt = MyRT_WallIndex(N)
                            Copy_RT_Wall(P3.RT_WallSections(TempInt), Staging(N).RT_Wal)
                            Set_RT_WallPath(Staging(N).RT_Wal, Staging(N).MyWall, ProjectInfo, P3)
                        End If
                    Next N

                Catch ex As Exception
                End Try

            End Sub
            ''' <summary>
            ''' Must run before Check_If_A_Wall_Is_Active_OneDS and any other reader of the cached
            ''' AnyWallIsActive, WallTopActive and WallBottomActive values.
            ''' </summary>
            Public Sub SetStageWallActivations()

                'GLOBAL ROUTINE
                'Multiproject
                'Call after reading a project from file

                Dim Stage As Integer
                Dim StageEnd As Integer = GetNumberOfStages()
                Dim tempOK As Boolean
                Dim WindexEnd As Integer = GetNumberOfWalls()
                Dim Windex As Integer
                '--First Look at Wall Stem-------

                For Windex = 0 To WindexEnd
                    For Stage = 0 To StageEnd
                        Staging(Windex).S(Stage).AnyWallIsActive = WallIsActive(Stage, Windex)
                        ' An active stage gets its elevation range from the base wall and its
                        ' active wall elements. An inactive stage gets every toe and basal safety
                        ' factor set to 100, and its range is the full stem from Top - L up to
                        ' Top.
                        If Staging(Windex).S(Stage).AnyWallIsActive Then
                            Staging(Windex).S(Stage).WallBottomActive = ReturnActiveWallBottom(Staging(Windex).MyWall, Stage, Windex, tempOK)
                            Staging(Windex).S(Stage).WallTopActive = ReturnActiveWallTop(Staging(Windex).MyWall, Stage, Windex, tempOK)
                        Else
                            Staging(Windex).S(Stage).ToeFS = 100
                            Staging(Windex).S(Stage).ToeFS_Mob = 100
                            Staging(Windex).S(Stage).ToeFSembed = 100
                            Staging(Windex).S(Stage).ToeFSpas = 100
                            Staging(Windex).S(Stage).ToeFSrot = 100
                            Staging(Windex).S(Stage).FS_BasalStability = 100
                            Staging(Windex).S(Stage).WallBottomActive = Staging(Windex).MyWall.Top - Staging(Windex).MyWall.L
                            Staging(Windex).S(Stage).WallTopActive = Staging(Windex).MyWall.Top
                        End If
                    Next
                Next
                '-Now that activation states have been checked for the stem, reverse
                ' anchors whose start wall index is higher than their end wall index
                Try
                    ' From here the Stage variable is reused as an index into Supports, not as a
                    ' stage number.
                    If Supports.Count = 0 Then Exit Sub
                    StageEnd = Supports.Count - 1
                    For Stage = 0 To StageEnd
                        ' Support types 0, 1 and 3 that run from a higher wall index to a lower
                        ' one are reversed. For example, WallIndex 1 with WallIndexEnd 0 becomes
                        ' start 0 and end 1, with X moved to wall 0's X and Angle set to 180. A
                        ' negative WallIndexEnd is never swapped.
                        If Supports(Stage).Type = 0 _
                                           Or Supports(Stage).Type = 1 _
                                           Or Supports(Stage).Type = 3 Then
                            'check if not in same wall as design section
                            If Supports(Stage).WallIndex > Supports(Stage).WallIndexEnd And Supports(Stage).WallIndexEnd >= 0 Then
                                'reverse the wallindex
                                SwapValues(Supports(Stage).WallIndexEnd, Supports(Stage).WallIndex)
                                Supports(Stage).X = Staging(Supports(Stage).WallIndex).MyWall.X
                                Supports(Stage).Angle = 180
                            End If

                        End If
                    Next
                Catch ex As Exception
                End Try
            End Sub
            ''' <summary>
            ''' The base-wall flag for the stage decides first. If it is false, the result is True
            ''' when any wall element on the same wall is active at MyN. Any exception gives False.
            ''' </summary>
            Public Function WallIsActive(ByRef MyN As Integer, ByVal Windex As Integer) As Boolean
                WallIsActive = False
                Try
                    WallIsActive = Staging(Windex).S(MyN).BaseWallIsActive
                    If WallIsActive Then Exit Function
                    If WallElements.Count = 0 Then Exit Function
                    For CK = 0 To WallElements.Count - 1
                        If WallElements(CK).WallIndex = Windex Then
                            If WallElements(CK).IsActive(MyN) Then
                                WallIsActive = True
                                Exit Function
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            End Function
            ''' <summary>
            ''' Stages are checked in order from 0 up to and including GetNumberOfStages(), and the
            ''' loop returns True at the first active stage.
            ''' </summary>
            Public Function WallIsActiveAtAnyStage(ByVal Windex As Integer) As Boolean
                For Stage = 0 To GetNumberOfStages()
                    If WallIsActive(Stage, Windex) Then
                        Return True
                    End If
                Next
                Return False
            End Function
            ''' <summary>
            ''' Returns 0 both when stage 0 is the first active stage and when no stage is active,
            ''' so a result of 0 alone does not show whether the wall is ever active.
            ''' </summary>
            Public Function FirstStageWallActive(ByRef Windex As Integer) As Integer
                'returns index of first stage (lowest stage number) that has a wall active at any time
                For MyN = 0 To Staging(Windex).S.Count - 1
                    If WallIsActive(MyN, Windex) Then
                        Return MyN
                    End If
                Next
                Return 0
            End Function
            ''' <summary>
            ''' Refreshes the cached flag for every staged wall at one stage, without touching the
            ''' active elevations.
            ''' </summary>
            Public Sub PassAnyWallActiveState(ByRef MyN As Integer)
                For Windex = 0 To Staging.Count - 1
                    Staging(Windex).S(MyN).AnyWallIsActive = WallIsActive(MyN, Windex)
                Next
            End Sub
            ''' <summary>
            ''' Takes the lowest active bottom over every stage whose tempBoolean comes back True.
            ''' For example, active bottoms of -10 and -15 give -15. If the sentinel 1000000000 is
            ''' never lowered, the stem bottom Top - L is used instead.
            ''' </summary>
            Public Function ReturnActiveWallBottom(ByRef Windex As Integer) As Double
                ReturnActiveWallBottom = 1000000000
                Dim tempBottom As Double
                Dim tempBoolean As Boolean = False
                Dim MyN As Integer
                For MyN = 0 To GetNumberOfStages()
                    tempBoolean = False
                    tempBottom = ReturnActiveWallBottom(Staging(Windex).MyWall, MyN, Windex, tempBoolean)
                    If tempBoolean Then
                        ReturnActiveWallBottom = Math.Min(tempBottom, ReturnActiveWallBottom)
                    End If
                Next
                If ReturnActiveWallBottom = 1000000000 Then
                    ReturnActiveWallBottom = Staging(Windex).MyWall.Top - Staging(Windex).MyWall.L
                End If

            End Function
            ''' <summary>
            ''' Starts from a high sentinel, so any active source can lower the result; if nothing
            ''' is active, 1000000000 is returned and tempOK stays False.
            ''' </summary>
            Public Function ReturnActiveWallBottom(ByRef MyW As WallInstance, ByRef MyN As Integer, ByRef Windex As Integer, ByRef tempOK As Boolean) As Double
                'Multiproject
                'Returns the elevation of the bottom of the wall, or nearest active wallelement
                tempOK = False
                ReturnActiveWallBottom = 1000000000
                Dim CK As Integer
                Try
                    If Staging(Windex).S(MyN).BaseWallIsActive Then
                        ' For a vertical wall that uses an RT wall, the RT wall height is written
                        ' into MyW.L before it is used, so the caller's wall instance is changed
                        ' as a side effect.
                        If Not Staging(Windex).MyWall.WallIsInclined Then
                            If MyW.UseRT_Wall Then
                                MyW.L = Staging(Windex).RT_Wal.H
                            End If
                            ReturnActiveWallBottom = MyW.Top - MyW.L
                        Else
                            'TopOfWall - L * Cos(Beta) works if Beta is + or -
                            Dim radBetaWall As Double = RAD(MyW.BetaWall)
                            ' For an inclined wall the vertical drop is L * Cos(beta). For
                            ' example, Top 0, L 10 and beta 20 degrees give about -9.40.
                            ReturnActiveWallBottom = MyW.Top - MyW.L * Math.Cos(radBetaWall)
                            If MyW.UseRT_Wall Then
                                If MyW.BetaWall < 0 Then
                                    ReturnActiveWallBottom += Staging(Windex).RT_Wal.ReturnWallBase(radBetaWall) * Math.Sin(radBetaWall) - 0.001
                                    'subtract 0.001 to avoid computational issues
                                End If

                                ' For an RT wall the value set above is replaced by the lowest y
                                ' coordinate of the RT wall. For type 13 with UserHasKey it is
                                ' replaced instead by its first y coordinate.
                                ReturnActiveWallBottom = Array_FindMin(Staging(Windex).RT_Wal.y)
                                If Staging(Windex).RT_Wal.Type = 13 Then
                                    If Staging(Windex).RT_Wal.UserHasKey Then
                                        ReturnActiveWallBottom = Staging(Windex).RT_Wal.y(0)
                                    End If
                                End If
                            End If
                        End If
                        tempOK = True
                    End If
                Catch ex As Exception
                End Try
                ' Active wall elements on the same wall can only lower the bottom, because of
                ' Math.Min. Each one sets tempOK, even when the base wall is inactive.
                Try
                    If WallElements.Count <> 0 Then
                        For CK = 0 To WallElements.Count - 1
                            If WallElements(CK).IsActive(MyN) And WallElements(CK).WallIndex = Windex Then
                                ReturnActiveWallBottom = Math.Min(ReturnActiveWallBottom, WallElements(CK).Bottom)
                                tempOK = True
                            End If
                        Next

                    End If
                Catch ex As Exception
                End Try
            End Function
            ''' <summary>
            ''' Mirrors the bottom routine. It starts from a low sentinel of -1000000000 and raises
            ''' it with the base wall top and then with the tops of active wall elements. If nothing
            ''' is active, tempOK stays False and the sentinel is returned.
            ''' </summary>
            Public Function ReturnActiveWallTop(ByRef MyW As WallInstance, ByRef MyN As Integer, ByRef Windex As Integer, ByRef tempOK As Boolean) As Double
                'Multiproject
                'Returns the elevation of the top of the wall, or nearest active wallelement
                tempOK = False
                ReturnActiveWallTop = -1000000000
                Dim CK As Integer
                Try
                    If Staging(Windex).S(MyN).BaseWallIsActive Then
                        ReturnActiveWallTop = MyW.Top
                        tempOK = True
                    End If
                Catch ex As Exception
                End Try

                Try
                    If WallElements.Count <> 0 Then
                        For CK = 0 To WallElements.Count - 1
                            If WallElements(CK).IsActive(MyN) And WallElements(CK).WallIndex = Windex Then
                                ReturnActiveWallTop = Math.Max(ReturnActiveWallTop, WallElements(CK).Top)
                                tempOK = True
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
            End Function
            ''' <summary>
            ''' Reads only the cached AnyWallIsActive flags, so it depends on
            ''' SetStageWallActivations or PassAnyWallActiveState having run first. The ret variable
            ''' stays False and serves only as the fall-through result.
            ''' </summary>
            Public Function Check_If_A_Wall_Is_Active_OneDS() As Boolean
                'returns false if no wall is active at any stage
                Dim size1 As Integer
                Dim j As Integer
                Dim ret As Boolean = False

                For i = 0 To GetNumberOfWalls()
                    size1 = Staging(i).S.Count - 1
                    For j = 0 To size1
                        If Staging(i).S(j).AnyWallIsActive Then Return True
                    Next
                Next

                Return ret
            End Function
            ''' <summary>
            ''' Every choice is read from wall 0's staging data, and whether multiple codes are used
            ''' comes from stage 0 only. The result defaults to 1, marked as not user-defined, when
            ''' no code and no user factor applies.
            ''' </summary>
            Public Function WallSafetyFactorUsed(ByRef MyN As Integer, ByRef IsUserDefined As Boolean) As Double
                'Which Safety Factor

                WallSafetyFactorUsed = 1
                IsUserDefined = False

                ' With a common code, a stage that uses a soil code takes that code case's F_Wall
                ' when the case sets UseWallFS. Otherwise the user's FS_STR_Wall is used if the
                ' stage enables UseWallFS, and failing that the default 1 stays. For example, a
                ' case without UseWallFS on a stage with UseWallFS and FS_STR_Wall 1.5 returns 1.5
                ' and marks it as user-defined.
                If Not Staging(0).S(0).UseMultipleCodes Then
                    'Common Soil Code
                    If Staging(0).S(MyN).SoilCode_Use Then
                        'multiproject - edited 10/3/2016
                        'allow user to override code without using Multiple Codes
                        If Not SoilCodes(Staging(0).S(MyN).SoilCode_Index).S(Staging(0).S(MyN).SoilCode_Case).UseWallFS Then
                            If Staging(0).S(MyN).UseWallFS Then
                                'user Defined factor of safety
                                WallSafetyFactorUsed = Staging(0).S(MyN).FS_STR_Wall
                                IsUserDefined = True
                            End If
                        Else
                            WallSafetyFactorUsed = SoilCodes(Staging(0).S(MyN).SoilCode_Index).S(Staging(0).S(MyN).SoilCode_Case).F_Wall
                            IsUserDefined = False
                        End If
                    Else
                        If Staging(0).S(MyN).UseWallFS Then
                            'user Defined factor of safety
                            WallSafetyFactorUsed = Staging(0).S(MyN).FS_STR_Wall
                            IsUserDefined = True
                        End If
                    End If

                Else
                    'Has to be User Soil Code
                    Dim CurSoilCode As Integer = Return_CurrentUserSoilCode()
                    If Not UserSoilCodes(CurSoilCode).S(0).UseWallFS Then
                        If Staging(0).S(MyN).UseWallFS Then
                            'user Defined factor of safety
                            WallSafetyFactorUsed = Staging(0).S(MyN).FS_STR_Wall
                            IsUserDefined = True
                        End If
                    Else
                        WallSafetyFactorUsed = UserSoilCodes(CurSoilCode).S(0).F_Wall
                        IsUserDefined = False
                    End If
                End If
            End Function


        End Class
    End Module
End Namespace
