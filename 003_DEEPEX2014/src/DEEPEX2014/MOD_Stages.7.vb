' Recomputes the X position and, in some cases, the fixed and free lengths of each support from
' the wall layout of a design section, then clips or removes surcharges and line loads against the
' ground surface and the walls. Recheck_SupportLengths places each support by branching on the
' wall count, on whether the wall is described by an RT_Wal outline, and on the support type and
' angle. It then passes each support to the slave wall element check, to
' CheckSupportCoordinatesForSoldierPileCut and to its heel block, and ends with
' DS.CheckSupportElementCoordinates. Recheck_SurchargeXY and Recheck_LineLoadXY erase loads that
' fall outside the surface limits or, for line loads, inside a wall's thickness, and restart their
' scan from the first item after each erase. All three methods write directly into the objects
' held in the lists passed in.
Imports System.Math
Imports DEEPEX2014.MOD_Supports
Namespace DEEPEX2014
Partial Module MOD_Stages


    ''' <summary>
    ''' Works through SP in order and rewrites X, and in some branches Lfix and Lfree, for each
    ''' support from the wall geometry in DS. The ground surface of S(0) is used only for the
    ''' default raker free length. An empty list returns at once and leaves every support unchanged.
    ''' </summary>
    Public Sub Recheck_SupportLengths(ByRef SP As List(Of Support), ByRef S As List(Of Stage), ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        If SP.Count = 0 Then Exit Sub
        'Rescale support positions 
        Dim i, j, k, L As Integer
        Dim x1, x2 As Double
        Dim xEnd, cosBeta As Double
        Dim CloX1 As Double
        Dim CloZ1 As Double
        Dim maxP As Double
        ' Ww and Lww are the width and pile offset of wall section 0. Most single-wall branches
        ' place a back-side end at wall X + Ww + Lww.
        Dim Lww As Double = DS.GetWallSection(0, P3).PileOffset
        Dim Ww As Double = DS.GetWallSection(0, P3).W
        Dim Lww1 As Double
        Dim Ww1 As Double
        ' Section 1 values are used only in the second-wall cases below. With no extra walls, Lww1
        ' and Ww1 keep their default of 0.
        If DS.GetNumberOfWalls > 0 Then
            Lww1 = DS.GetWallSection(1, P3).PileOffset
            Ww1 = DS.GetWallSection(1, P3).GetSectionWidth
        End If
        DS.CheckEmptyTags()

        j = S(0).SurfaceR.GetUpperBound(0)
        ' maxP runs from the back of wall 0 to the last point of the right surface. For example, a
        ' surface end of 30, wall X 0, Ww 0.6 and Lww 0.4 give maxP = 29.
        maxP = S(0).SurfaceR(j).X - DS.Staging(0).MyWall.X - Ww - Lww
        For i = 0 To SP.Count - 1
            k = SP(i).WallIndex
            L = SP(i).WallIndexEnd
            ' Converts the support angle from degrees before taking the cosine, so 30° gives
            ' 0.866. The sign of this value chooses between the front face and the back face of
            ' the wall in several cases below.
            cosBeta = Cos(SP(i).Angle * PI / 180.0)
            ' L was read before this reset. k and later reads of SP(i).WallIndex see wall 0.
            If SP(i).WallIndex < 0 And SP(i).WallIndexEnd < 0 Then SP(i).WallIndex = 0 : k = 0

            Dim AnchorLevel As Double
            Dim AnchoLevelWallEnd As Double
            ' j is reset to 0 after holding the surface upper bound, so AutoLength is read at
            ' index 0.
            j = 0
            ' A zero wall count means only Staging(0) and section 0 are used. When that wall uses
            ' an RT_Wal outline, nothing in this branch changes the support.
            If DS.GetNumberOfWalls() = 0 Then
                'No walls: Each stage is starting in the Door or Base depending on its Wall Position
                If DS.Staging(0).MyWall.UseRT_Wall Then
                    'No support lenght control needed 
                Else

                    ' The AutoLength and manual branches place ends the same way, with two
                    ' differences. The AutoLength branch also sets Lfree for rakers to twice maxP.
                    ' In that branch EndOfPointLoad falls to Case Else, so its X stays as it was.
                    If SP(i).AutoLength(j) Then
                        If DS.Staging(0).MyWall.UseRT_Wall Then
                            'No support length control needed 
                        Else
                            Select Case SP(i).Type
                                ' A pile end starts at the back face (wall X + Ww + Lww). A
                                ' negative cosine moves it to the wall X. For example, wall X 2,
                                ' Ww 0.6 and Lww 0.4 give 3.0 for angle 0 and 2.0 for angle 180.
                                Case eSupport.EndOfPile
                                    SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                    If Cos(SP(i).Angle * PI / 180) < 0 Then
                                        SP(i).X = DS.Staging(0).MyWall.X
                                    End If
                                Case eSupport.WaleOnSleepers, eSupport.BeamOnSleepers, eSupport.PileCap
                                    If Cos(SP(i).Angle * PI / 180) > 0 Then
                                        SP(i).X = DS.Staging(0).MyWall.X
                                    Else
                                        SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                    End If
                                    ' When the support's wall uses an RT_Wal outline, the face
                                    ' position is replaced by what Inter_ClosedPath_Y returns at
                                    ' the support level: x1 for a positive cosine, x2 otherwise.
                                    ' If the call returns False, the face position set above is
                                    ' kept.
                                    If DS.Staging(SP(i).WallIndex).MyWall.UseRT_Wall Then
                                        k = SP(i).WallIndex
                                        AnchorLevel = SP(i).Z
                                        ' For outline type 14 the level used in the intersection
                                        ' is lowered by 0.001. SP(i).Z itself is not changed.
                                        If DS.Staging(SP(i).WallIndex).RT_Wal.Type = 14 Then
                                            AnchorLevel += -0.001
                                        End If
                                        If Inter_ClosedPath_Y(DS.Staging(k).RT_Wal.X, DS.Staging(k).RT_Wal.Y, x1, x2, AnchorLevel) Then
                                            If Cos(SP(i).Angle * PI / 180) > 0 Then SP(i).X = x1 Else SP(i).X = x2
                                        End If
                                    End If

                                Case eSupport.EndOfRaker
                                    ' The angle test is done in degrees rather than by cosine.
                                    ' Angles strictly between -90 and 90 go to the wall X, and
                                    ' exactly ±90 go to the back face.
                                    If SP(i).Angle > -90 And SP(i).Angle < 90 Then
                                        SP(i).X = DS.Staging(0).MyWall.X
                                    Else
                                        SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                    End If
                                    ' With maxP = 29 this gives Lfree = 58, rounded to 2 decimals.
                                    SP(i).Lfree = Round(2 * maxP, 2)


                                Case eSupport.EndOfDowel
                                    If SP(i).Angle > -90 And SP(i).Angle < 90 Then
                                        SP(i).X = DS.Staging(0).MyWall.X
                                    Else
                                        SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                    End If

                                ' X is first put at the back face and then moved to the wall X
                                ' only for a strictly positive cosine, so a cosine of 0 keeps the
                                ' back position.
                                Case eSupport.EndOfRakerCoveredByDummy   ' Deep excavations
                                    SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                    SP(i).Lfree = Round(2 * maxP, 2)
                                    If cosBeta > 0 Then SP(i).X = DS.Staging(0).MyWall.X

                                Case eSupport.EndOfAnchor
                                    ' Anchor ends sit halfway across the wall and its offset. With
                                    ' Ww 0.6 and Lww 0.4 that is wall X + 0.5.
                                    SP(i).X = DS.Staging(0).MyWall.X + 0.5 * (Ww + Lww)
                                Case eSupport.ByPassAnchor
                                    SP(i).X = DS.Staging(0).MyWall.X + 0.5 * (Ww + Lww)
                                Case Else

                            End Select
                        End If
                    Else
                        ' Manual-length supports get the same face placement without any Lfree
                        ' change.
                        Select Case SP(i).Type
                            Case eSupport.EndOfPile
                                If Cos(SP(i).Angle * PI / 180) < 0 Then
                                    SP(i).X = DS.Staging(0).MyWall.X
                                Else
                                    SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                End If
                            Case eSupport.WaleOnSleepers, eSupport.BeamOnSleepers, eSupport.PileCap
                                If Cos(SP(i).Angle * PI / 180) > 0 Then
                                    SP(i).X = DS.Staging(0).MyWall.X
                                Else
                                    SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                End If

                                If DS.Staging(SP(i).WallIndex).MyWall.UseRT_Wall Then
                                    k = SP(i).WallIndex
                                    AnchoLevelWallEnd = SP(i).Z
                                    If DS.Staging(SP(i).WallIndex).RT_Wal.Type = 14 Then
                                        AnchoLevelWallEnd += -0.001
                                    End If
                                    If Inter_ClosedPath_Y(DS.Staging(k).RT_Wal.X, DS.Staging(k).RT_Wal.Y, xEnd, CloX1, AnchoLevelWallEnd) Then
                                        If Cos(SP(i).Angle * PI / 180) > 0 Then SP(i).X = xEnd Else SP(i).X = CloX1
                                    End If
                                End If
                            Case eSupport.EndOfRaker
                                If SP(i).Angle > -90 And SP(i).Angle < 90 Then
                                    SP(i).X = DS.Staging(0).MyWall.X
                                Else
                                    SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                End If
                            ' Here point loads share the dowel rule, unlike the AutoLength branch
                            ' where they are left untouched.
                            Case eSupport.EndOfDowel, eSupport.EndOfPointLoad
                                If SP(i).Angle > -90 And SP(i).Angle < 90 Then
                                    SP(i).X = DS.Staging(0).MyWall.X
                                Else
                                    SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                End If
                            Case eSupport.EndOfRakerCoveredByDummy
                                SP(i).X = DS.Staging(0).MyWall.X + Ww + Lww
                                If cosBeta > 0 Then SP(i).X = DS.Staging(0).MyWall.X
                            Case eSupport.EndOfAnchor
                                SP(i).X = DS.Staging(0).MyWall.X + 0.5 * (Ww + Lww)
                            Case eSupport.ByPassAnchor 'Anchor End
                                SP(i).X = DS.Staging(0).MyWall.X + 0.5 * (Ww + Lww)
                            Case Else

                        End Select
                    End If

                    ' The incline shift applies after either branch and grows with depth below the
                    ' wall top. With Top 0, Z -4 and BetaWall 5°, it adds 4 × tan 5° ≈ 0.35 to X.
                    If DS.Staging(0).MyWall.WallIsInclined Then
                        SP(i).X += (DS.Staging(0).MyWall.Top - SP(i).Z) * Tan(DS.Staging(0).MyWall.BetaWall * PI / 180)
                    End If

                End If
            Else
                ' With several walls, a support whose start wall uses an RT_Wal outline takes its
                ' coordinates only from outline intersections. Types not listed here keep their X.
                If DS.MyWall(SP(i).WallIndex).UseRT_Wall Then

                    Select Case SP(i).Type
                        Case eSupport.WaleOnSleepers, eSupport.BeamOnSleepers, eSupport.PileCap
                            If DS.Staging(SP(i).WallIndex).MyWall.UseRT_Wall Then
                                k = SP(i).WallIndex
                                AnchorLevel = SP(i).Z
                                If DS.Staging(SP(i).WallIndex).RT_Wal.Type = 14 Then
                                    AnchorLevel += -0.001
                                End If
                                If Inter_ClosedPath_Y(DS.Staging(k).RT_Wal.X, DS.Staging(k).RT_Wal.Y, CloX1, CloZ1, AnchorLevel) Then
                                    If Cos(SP(i).Angle * PI / 180) > 0 Then SP(i).X = CloX1 Else SP(i).X = CloZ1
                                End If
                            End If
                        Case eSupport.EndOfRaker, eSupport.EndOfRakerCoveredByDummy
                            ' Both the start wall and the end wall must use outlines. X becomes
                            ' the largest value returned in CloX for the start wall, and Lfree
                            ' becomes the smallest value for the end wall minus that X. For
                            ' example, crossings of 2.0 and 2.8 with 10.0 and 10.9 give X 2.8 and
                            ' Lfree 7.2.
                            If DS.Staging(SP(i).WallIndex).MyWall.UseRT_Wall And DS.Staging(SP(i).WallIndexEnd).MyWall.UseRT_Wall Then
                                Dim CloX As Double()

                                Dim ok As Boolean = Inter_ClosedPath_MultiYatX(DS.Staging(SP(i).WallIndex).RT_Wal.Y, DS.Staging(SP(i).WallIndex).RT_Wal.X, CloX, SP(i).Z, True)
                                If ok And CloX IsNot Nothing Then SP(i).X = Array_FindMax(CloX)
                                ok = False
                                ok = Inter_ClosedPath_MultiYatX(DS.Staging(SP(i).WallIndexEnd).RT_Wal.Y, DS.Staging(SP(i).WallIndexEnd).RT_Wal.X, CloX, SP(i).Z, True)
                                If ok And CloX IsNot Nothing Then SP(i).Lfree = Array_FindMin(CloX) - SP(i).X
                            End If

                        Case Else
                    End Select
                Else
                    ' A non-pile dowel goes to the wall X for a positive cosine. Otherwise it goes
                    ' to X plus the section width, and only when WallIndex is not negative.
                    If SP(i).Type = eSupport.EndOfDowel And SP(i).IsPile = False Then
                        If cosBeta > 0 Then
                            SP(i).X = DS.MyWall(SP(i).WallIndex).X
                        Else
                            If Not (SP(i).WallIndex < 0) Then SP(i).X = DS.MyWall(SP(i).WallIndex).X + DS.GetWallSection(SP(i).WallIndex, P3).GetSectionWidth()
                        End If
                    ElseIf SP(i).Type = eSupport.EndOfRakerCoveredByDummy And SP(i).IsPile = False And SP(i).WallIndexEnd < 0 Then  'Starts from a wall, ends in Free 
                        If cosBeta > 0 Then
                            SP(i).X = DS.Staging(k).MyWall.X
                        Else
                            Select Case SP(i).WallIndex
                                Case 0
                                    SP(i).X = DS.Staging(k).MyWall.X + Ww + Lww
                                Case 1
                                    SP(i).X = DS.Staging(k).MyWall.X + Ww1 + Lww1
                            End Select
                        End If

                        If DS.Staging(k).MyWall.WallIsInclined Then
                            SP(i).X += (DS.Staging(k).MyWall.Top - SP(i).Z) * Tan(DS.Staging(k).MyWall.BetaWall * PI / 180)
                        End If
                    Else
                        ' This case covers a support that starts at wall k and ends in free
                        ' ground.
                        If SP(i).WallIndex >= 0 And SP(i).WallIndexEnd < 0 Then  'Starts from a wall, ends in Free 
                            ' wwi is the width of wall k's own section, while Lww always stays the
                            ' pile offset of section 0.
                            Dim wwi As Double = DS.GetWallSection(k, P3).GetSectionWidth
                            Select Case SP(i).Type
                                Case eSupport.EndOfPile
                                    If Cos(SP(i).Angle * PI / 180) < 0 Then
                                        SP(i).X = DS.Staging(k).MyWall.X
                                    Else
                                        SP(i).X = DS.Staging(k).MyWall.X + wwi + Lww
                                    End If
                                Case eSupport.WaleOnSleepers, eSupport.BeamOnSleepers, eSupport.PileCap
                                    If Cos(SP(i).Angle * PI / 180) > 0 Then
                                        SP(i).X = DS.Staging(k).MyWall.X
                                    Else
                                        SP(i).X = DS.Staging(k).MyWall.X + Ww + Lww
                                    End If
                                    If DS.Staging(SP(i).WallIndex).MyWall.UseRT_Wall Then
                                        AnchoLevelWallEnd = SP(i).Z
                                        If DS.Staging(SP(i).WallIndex).RT_Wal.Type = 14 Then
                                            AnchoLevelWallEnd += -0.001
                                        End If
                                        If Inter_ClosedPath_Y(DS.Staging(k).RT_Wal.X, DS.Staging(k).RT_Wal.Y, x1, x2, AnchoLevelWallEnd) Then
                                            If Cos(SP(i).Angle * PI / 180) > 0 Then SP(i).X = x1 Else SP(i).X = x2
                                        End If
                                    End If
                                Case eSupport.EndOfRaker
                                    ' Unlike the angle-range test in the single-wall branch, a
                                    ' cosine of exactly 0 counts as the front face here.
                                    If Cos(SP(i).Angle * PI / 180) >= 0 Then
                                        SP(i).X = DS.Staging(k).MyWall.X + 0
                                    Else
                                        SP(i).X = DS.Staging(k).MyWall.X + wwi + Lww
                                    End If
                                Case eSupport.EndOfDowel, eSupport.EndOfPointLoad
                                    SP(i).X = DS.Staging(k).MyWall.X + wwi + Lww


                                Case eSupport.EndOfRakerCoveredByDummy
                                    SP(i).X = DS.Staging(k).MyWall.X
                                    If cosBeta < 0 Then SP(i).X = DS.Staging(k).MyWall.X + wwi + Lww
                                Case eSupport.EndOfAnchor
                                    SP(i).X = DS.Staging(k).MyWall.X + 0.5 * (wwi + Lww)
                                Case eSupport.ByPassAnchor 'Anchor End
                                    SP(i).X = DS.Staging(k).MyWall.X + 0.5 * (wwi + Lww)
                                Case Else

                            End Select
                            If DS.Staging(k).MyWall.WallIsInclined Then
                                SP(i).X += (DS.Staging(k).MyWall.Top - SP(i).Z) * Tan(DS.Staging(k).MyWall.BetaWall * PI / 180)
                            End If
                        End If
                        ' This case covers a support running from wall k to a different wall L.
                        ' Lfix is set to 0, and Lfree spans the gap between the two walls.
                        If SP(i).WallIndex >= 0 And SP(i).WallIndexEnd >= 0 And k <> L Then 'Starts from a wall, ends in another wall
                            Dim wwi As Double = DS.GetWallSection(k, P3).GetSectionWidth
                            Dim wwi1 As Double = DS.GetWallSection(SP(i).WallIndexEnd, P3).GetSectionWidth
                            Select Case SP(i).Type
                                Case eSupport.EndOfPile
                                    SP(i).X = DS.Staging(k).MyWall.X
                                    SP(i).Lfix = 0
                                    ' Lfree for a pile runs from the start wall X to the far side
                                    ' of the end wall. Start X 0, end X 12 and end width 0.5 give
                                    ' 12.5.
                                    SP(i).Lfree = DS.Staging(SP(i).WallIndexEnd).MyWall.X + wwi1 - DS.Staging(k).MyWall.X
                                Case eSupport.EndOfRaker, eSupport.EndOfRakerCoveredByDummy
                                    SP(i).X = DS.Staging(k).MyWall.X + wwi
                                    SP(i).Lfix = 0
                                    ' A raker starts at the back of wall k. With wwi 0.6 and end
                                    ' wall X 12, X is 0.6 and Lfree is 11.4.
                                    SP(i).Lfree = DS.Staging(SP(i).WallIndexEnd).MyWall.X - DS.Staging(k).MyWall.X - wwi
                                Case eSupport.EndOfDowel
                                    SP(i).X = DS.Staging(k).MyWall.X + Lww
                                Case eSupport.EndOfAnchor
                                Case eSupport.ByPassAnchor

                            End Select

                            ' This comparison relies on the enum order: only types whose value
                            ' does not exceed EndOfRakerCoveredByDummy take the incline
                            ' correction. Lfree is then recomputed as end wall X minus the shifted
                            ' X, which drops the earlier width terms before the end wall's own
                            ' shift is added.
                            If DS.Staging(k).MyWall.WallIsInclined And SP(i).Type <= eSupport.EndOfRakerCoveredByDummy Then
                                Dim BetaWall As Double = (DS.Staging(k).MyWall.Top - SP(i).Z) * Tan(DS.Staging(k).MyWall.BetaWall * PI / 180)
                                SP(i).X += BetaWall
                                SP(i).Lfree = DS.Staging(L).MyWall.X - SP(i).X
                            End If
                            If DS.Staging(L).MyWall.WallIsInclined And SP(i).Type <= eSupport.EndOfRakerCoveredByDummy Then
                                Dim BetaWall1 As Double = (DS.Staging(L).MyWall.Top - SP(i).Z) * Tan(DS.Staging(L).MyWall.BetaWall * PI / 180)
                                SP(i).Lfree += BetaWall1
                            End If
                        End If
                        ' The test also matches when the start index exceeds the end index. In
                        ' that case the block above has already run, and for each field set here
                        ' this block's value is the one kept.
                        If SP(i).WallIndex >= SP(i).WallIndexEnd And SP(i).WallIndexEnd >= 0 Then 'Starts and ends in a wall
                            Select Case SP(i).Type
                                Case eSupport.EndOfPile
                                    SP(i).X = DS.Staging(L).MyWall.X + Ww1
                                    SP(i).Lfix = 0
                                    ' Lfree is taken from the back of wall k plus Lww to the end
                                    ' wall X plus Ww1, so widths come from sections 0 and 1 rather
                                    ' than from k and L. With end X 12, Ww1 0.5, start X 0, Ww 0.6
                                    ' and Lww 0.4, Lfree is 11.5.
                                    SP(i).Lfree = DS.Staging(L).MyWall.X + Ww1 - DS.Staging(k).MyWall.X - Ww - Lww
                                Case eSupport.EndOfRaker
                                    SP(i).X = DS.Staging(L).MyWall.X
                                    SP(i).Lfix = 0
                                    SP(i).Lfree = DS.Staging(L).MyWall.X - DS.Staging(k).MyWall.X - Ww - Lww
                                Case eSupport.EndOfDowel
                                    SP(i).X = DS.Staging(L).MyWall.X
                                Case eSupport.EndOfRakerCoveredByDummy
                                    SP(i).X = DS.Staging(L).MyWall.X
                                    SP(i).Lfix = 0
                                    SP(i).Lfree = DS.Staging(L).MyWall.X - DS.Staging(k).MyWall.X - Ww - Lww
                                    ' The two-outline rule from the RT branch above replaces both
                                    ' the X and the Lfree just set, but only when both walls use
                                    ' outlines.
                                    If DS.Staging(SP(i).WallIndex).MyWall.UseRT_Wall And DS.Staging(SP(i).WallIndexEnd).MyWall.UseRT_Wall Then
                                        Dim CloX As Double()

                                        Dim ok As Boolean = Inter_ClosedPath_MultiYatX(DS.Staging(SP(i).WallIndex).RT_Wal.Y, DS.Staging(SP(i).WallIndex).RT_Wal.X, CloX, SP(i).Z, True)
                                        If ok And CloX IsNot Nothing Then SP(i).X = Array_FindMax(CloX)
                                        ok = False
                                        ok = Inter_ClosedPath_MultiYatX(DS.Staging(SP(i).WallIndexEnd).RT_Wal.Y, DS.Staging(SP(i).WallIndexEnd).RT_Wal.X, CloX, SP(i).Z, True)
                                        If ok And CloX IsNot Nothing Then SP(i).Lfree = Array_FindMin(CloX) - SP(i).X
                                    End If
                                Case eSupport.EndOfAnchor
                                Case eSupport.ByPassAnchor
                                Case eSupport.EndOfPointLoad
                                Case Else
                            End Select
                            ' The end wall's incline moves both the end X and the free length. The
                            ' start wall's incline, below, only shortens Lfree by its own shift.
                            If DS.Staging(L).MyWall.WallIsInclined And SP(i).Type <= eSupport.EndOfRakerCoveredByDummy Then
                                Dim BetaWall1 As Double = (DS.Staging(L).MyWall.Top - SP(i).Z) * Tan(DS.Staging(L).MyWall.BetaWall * PI / 180)
                                SP(i).X += BetaWall1
                                SP(i).Lfree += BetaWall1
                            End If
                            If DS.Staging(k).MyWall.WallIsInclined And SP(i).Type <= eSupport.EndOfRakerCoveredByDummy Then
                                Dim BetaWall As Double = (DS.Staging(k).MyWall.Top - SP(i).Z) * Tan(DS.Staging(k).MyWall.BetaWall * PI / 180)
                                SP(i).Lfree += -BetaWall
                            End If
                        End If
                    End If
                End If
            End If
            ' Once the position is settled, each support is checked in turn against slave wall
            ' elements and the soldier pile cut. Both calls can move X or Lfree further.
            MOD_WallElements.CheckSupportCoordinatesWithSlaveWallElements(SP(i), DS.WallElements, P3.WallSections)
            CheckSupportCoordinatesForSoldierPileCut(SP(i), DS, P3)
            ' Any exception while connecting a dowel or pile end to its heel block clears the
            ' connection flag and resets the index to 0 instead of stopping the loop.
            Try
                If SP(i).Type = eSupport.EndOfDowel Or SP(i).Type = eSupport.EndOfPile Then
                    If SP(i).IsConnectedToHeelBlock And SP(i).HeelBlockConnectionIndex >= 0 Then
                        With DS.HeelBlocks(SP(i).HeelBlockConnectionIndex)
                            .ConnectRakerSupportToHeelBlock(SP(i), DS.ProjectInfo)
                        End With
                    End If
                End If
            Catch ex As Exception
                SP(i).IsConnectedToHeelBlock = False
                SP(i).HeelBlockConnectionIndex = 0
            End Try

        Next

        ' Runs once after all supports have been placed.
        DS.CheckSupportElementCoordinates()
    End Sub

    ''' <summary>
    ''' Shifts a support end, and possibly its free length, by half the difference between the wall
    ''' section width and the scaled beam depth. This happens only when TrimWall returns True for
    ''' the wall's section.
    ''' </summary>
    Public Sub CheckSupportCoordinatesForSoldierPileCut(ByRef S As Support, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        'Soldier pile cut will be applied in case soldier's type is rolled product
        ' This means that soldier's reinforcemnt is not defined 
        Dim OK As Boolean = TrimWall(P3.WallSections(DS.Staging(S.WallIndex).MyWall.MyWallIndex), P3.GeneralInfo)
        If Not OK Then Exit Sub
        Dim TrimmedLenght As Double
        ' Widths are compared after rounding to 3 decimals. W 0.60 against a scaled depth of 0.40
        ' gives a trim of 0.10. If the width does not exceed the depth, nothing at all is changed,
        ' including the end-wall part.
        If Round(DS.GetWallSection(S.WallIndex, P3).W, 3) > Round((DS.GetWallSection(S.WallIndex, P3).Beam.D * DS.ProjectInfo.ConvDX), 3) Then
            TrimmedLenght = (DS.GetWallSection(S.WallIndex, P3).W - DS.GetWallSection(S.WallIndex, P3).Beam.D * DS.ProjectInfo.ConvDX) / 2
            ' Applies to types up to EndOfRakerCoveredByDummy in enum order, plus
            ' TemporaryFreeSupport.
            If S.Type <= eSupport.EndOfRakerCoveredByDummy Or S.Type = eSupport.TemporaryFreeSupport Then 'Support to the begining / end of the wall wall
                Dim Alfa As Double = S.Angle * PI / 180
                If Not DS.UseRT_Wall(S.WallIndex) Then
                    ' A slave support returns before any change, which also skips the right-wall
                    ' length adjustment.
                    If S.IsSlave Then Exit Sub
                    If S.Type = eSupport.EndOfPile Then
                        ' Cos/Abs(Cos) is the sign of the cosine. With a trim of 0.1 at angle 0, a
                        ' pile end moves to X - 0.1 and other types move to X + 0.1.
                        S.X += -(TrimmedLenght) * Cos(Alfa) / Abs(Cos(Alfa))
                    Else
                        S.X += TrimmedLenght * Cos(Alfa) / Abs(Cos(Alfa))
                    End If

                End If
                ' With a right wall, supports between two different walls also correct Lfree for
                ' the trim on the start side, provided the end wall is not an RT_Wal outline.
                If DS.UseRightWall Then
                    If S.Type = eSupport.EndOfPile Or S.Type = eSupport.EndOfRaker Or S.Type = eSupport.EndOfRakerCoveredByDummy Then
                        If S.WallIndexEnd >= 0 And S.WallIndexEnd <> S.WallIndex Then
                            If Not DS.UseRT_Wall(S.WallIndexEnd) Then
                                If S.Type = eSupport.EndOfPile Then
                                    ' The start trim shortens a pile's free length and lengthens a
                                    ' raker's. The end wall's own trim below is then added for
                                    ' either type. For example, a start trim of 0.1 and an end
                                    ' trim of 0.05 give +0.15 for a raker and -0.05 for a pile.
                                    S.Lfree += -TrimmedLenght
                                Else
                                    S.Lfree += TrimmedLenght
                                End If
                                ' When WallType of the end section is True, when it uses
                                ' reinforcement, or when the support is a slave, the method
                                ' returns after the start-side change, so no end-wall trim is
                                ' added.
                                If DS.GetWallSection(S.WallIndexEnd, P3).WallType Then Exit Sub 'Only Soldier Piles
                                If DS.GetWallSection(S.WallIndexEnd, P3).UseReinforcement Then Exit Sub
                                If S.IsSlave Then Exit Sub

                                If Round(DS.GetWallSection(S.WallIndexEnd, P3).W, 3) > Round((DS.GetWallSection(S.WallIndexEnd, P3).Beam.D * DS.ProjectInfo.ConvDX), 3) Then
                                    TrimmedLenght = (DS.GetWallSection(S.WallIndexEnd, P3).W - DS.GetWallSection(S.WallIndexEnd, P3).Beam.D * DS.ProjectInfo.ConvDX) / 2
                                    S.Lfree += TrimmedLenght
                                End If
                            Else
                                TrimmedLenght = TrimmedLenght
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clamps each surcharge between left and right surface limits and to the wall faces, and
    ''' removes surcharges lying wholly outside those limits. Items on a wall are handed to
    ''' DS.ExamineWallSurchargeLocations instead.
    ''' </summary>
    Public Sub Recheck_SurchargeXY(ByRef S As List(Of Surcharge), ByRef MyI As ProjectInformation,
                                   ByRef ST As Stage, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        If S.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim j As Integer = ST.SurfaceR.GetUpperBound(0)
        Dim icount As Integer
        Dim x1, x2 As Double
        Dim width As Double
        ' The default limits are the first point of ST's left surface and the last point of its
        ' right surface.
        x2 = ST.SurfaceR(j).X
        x1 = ST.SurfaceL(0).X

        If DS.UseRightWall And DS.GetNumberOfWalls > 0 Then

            ' With a right wall, the right limit comes from the last right-surface point of the
            ' first stage of Staging(KK), where KK is the value of GetNumberOfWalls.
            Dim KK As Integer = DS.GetNumberOfWalls()
            x2 = DS.Staging(KK).S(0).SurfaceR(DS.Staging(KK).S(0).SurfaceR.GetUpperBound(0)).X
        End If


' After each erase the scan restarts from index 0. The For bound is fixed on entry, so it would
' otherwise run past the shortened list. Surcharges already handled are processed again.
RECHECK:
        icount = S.Count - 1
        For i = 0 To icount
            Dim SurX1 As Double = x1
            Dim SurX2 As Double = x2
            Dim kW As Integer


            If S(i).IsOnWall Then
                DS.ExamineWallSurchargeLocations(S(i), P3)
            Else
                ' Without a right wall, a surcharge kept behind the wall has X2 placed XkeepBack
                ' before the wall X. X1 is set back from x(1) by the width measured from x(0) and
                ' x(1) before that change.
                If S(i).KeepBehindWall And DS.UseRightWall = False Then
                    width = S(i).x(1) - S(i).x(0)
                    S(i).X2 = DS.Staging(0).MyWall.X - S(i).XkeepBack
                    S(i).X1 = S(i).x(1) - width
                End If

                kW = 0

                If DS.GetNumberOfWalls() > 0 Then   '// walls' positions, at the same level in the ground surface
                    Dim jList As List(Of Integer)

                    Dim x As Double = 0.5 * (S(i).x(1) + S(i).x(0))
                    ' The wall whose range contains the surcharge midpoint supplies the limits and
                    ' kW. For example, x(0) 2 and x(1) 6 look up walls at x = 4, and the first
                    ' wall in the returned list is used.
                    jList = DS.ListOfWallsAtX(x, 0)
                    SurX1 = DS.Staging(jList(0)).S(0).SurfaceL(0).X
                    SurX2 = DS.Staging(jList(0)).S(0).GetRightXLimit()
                    kW = jList(0)
                End If
                If S(i).IsSurface Then
                    ' Exit For stops the scan for every remaining surcharge, not only this surface
                    ' one.
                    If Not ST.BaseWallIsActive Then Exit For
                End If

                ' A surcharge with both ends at or beyond the same limit is removed. With SurX1
                ' -20, ends at -25 and -21 are erased.
                If S(i).x(0) <= SurX1 And S(i).x(1) <= SurX1 Then
                    Erase_Surcharge(i, S)
                    GoTo RECHECK
                End If
                If S(i).x(0) >= SurX2 And S(i).x(1) >= SurX2 Then
                    Erase_Surcharge(i, S)
                    GoTo RECHECK
                End If
                ' Each end is clamped into the limits. With SurX1 -20, SurX2 30 and ends -25 and
                ' 5, X1 becomes -20 and X2 stays 5.
                If S(i).X1 < SurX1 Then S(i).X1 = SurX1
                If S(i).X2 < SurX1 Then S(i).X2 = SurX1
                If S(i).X1 > SurX2 Then S(i).X1 = SurX2
                If S(i).X2 > SurX2 Then S(i).X2 = SurX2

                '      /   ==========================|  |  |---------------------------------==================
                '    /     S(i).X1                   |  |  |
                '    /    Surcharge                 |  |  |
                '    /<-------Width------> S(i).X2  |  |  |
                '  l2    =================================|  |---------------------------------==================
                '         |  |  |            X Wall
                '         |  |  |
                '         |  |  S(1).X1
                '         |  |    Surcharge 
                '         |  |<-------Width------> S(1).X2
                '         |  |  |    =================================|  |-----------------------------------
                '         |  |  |                                 |  |
                '         |  |  |                                 |  |
                '         |  |  L2                                l2    
                If S(i).X1 < DS.Staging(kW).MyWall.X And S(i).x(1) > DS.Staging(kW).MyWall.X Then
                    ' A surcharge starting before wall kW's front and reaching past it is cut at
                    ' the wall X.
                    S(i).X2 = DS.Staging(kW).MyWall.X

                End If
                ' A surcharge starting before the wall's back face (X + W) and reaching past it
                ' starts again at that back face.
                If S(i).X1 < DS.Staging(kW).MyWall.X + DS.Staging(kW).MyWall.W And S(i).x(1) > DS.Staging(kW).MyWall.X + DS.Staging(kW).MyWall.W Then
                    S(i).X1 = DS.Staging(kW).MyWall.X + DS.Staging(kW).MyWall.W

                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Moves line loads that are kept behind a wall or sit on a wall, and erases free loads outside
    ''' the surface limits or strictly inside a wall's thickness. As with surcharges, the scan
    ''' restarts after each erase.
    ''' </summary>
    Sub Recheck_LineLoadXY(ByRef L As List(Of LineLoad), ByRef MyI As ProjectInformation, ByRef ST As Stage, ByRef DS As DesignSection)
        If L.Count = 0 Then Exit Sub
        Dim i As Integer
        Dim j As Integer = ST.SurfaceR.GetUpperBound(0)
        Dim icount As Integer
        Dim x2, x1 As Double
        x2 = ST.SurfaceR(j).X
        x1 = ST.SurfaceL(0).X
RECHECK:
        Try
            icount = L.Count - 1
        Catch ex As Exception
            Exit Sub
        End Try

        If DS.GetNumberOfWalls() = 0 Then
            For i = 0 To icount
                If L(i).KeepBehindWall And L(i).IsOnWall = False Then
                    L(i).X = DS.Staging(0).MyWall.X - L(i).Xkeepback
                ElseIf L(i).IsOnWall Then
                    ' This parses as (WallType = Curtain) = False, so loads on curtain walls keep
                    ' their X and all others snap to the wall X.
                    If DS.Staging(0).MyWall.WallType = Wall.eWallType.Curtain = False Then L(i).X = DS.Staging(0).MyWall.X
                Else
                    ' The limits are inclusive, so a load exactly at x1 or x2 is kept.
                    If L(i).X < x1 Or L(i).X > x2 Then
                        Erase_LineLoad(i, L)
                        GoTo RECHECK
                    End If
                    ' Only loads strictly inside the thickness are erased. With wall X 4.8 and W
                    ' 0.6, X 5 is removed and X 4.8 stays.
                    If L(i).X > DS.Staging(0).MyWall.X And L(i).X < DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W Then
                        Erase_LineLoad(i, L)
                        GoTo RECHECK
                    End If


                End If
            Next

        Else
            Dim k As Integer
            Dim iw As Integer
            ' With several walls, the right limit comes from the first stage of Staging(1), while
            ' x1 still comes from ST.
            x2 = DS.Staging(1).S(0).SurfaceR(DS.Staging(1).S(0).SurfaceR.GetUpperBound(0)).X
            For i = 0 To icount

                iw = 0
                ' iw is 0 unless WallIndex is positive. A keep-behind load with a negative
                ' WallIndex does not enter the next branch and goes on to the on-wall or range
                ' checks.
                If L(i).WallIndex > 0 Then iw = L(i).WallIndex
                If L(i).KeepBehindWall And L(i).WallIndex >= 0 Then
                    L(i).X = DS.Staging(iw).MyWall.X - L(i).Xkeepback
                ElseIf L(i).IsOnWall Then
                    ' This uses WallIndex directly rather than iw.
                    If DS.Staging(L(i).WallIndex).MyWall.WallType = Wall.eWallType.Curtain = False Then L(i).X = DS.Staging(L(i).WallIndex).MyWall.X

                Else
                    If L(i).X < x1 Or L(i).X > x2 Then
                        Erase_LineLoad(i, L)
                        GoTo RECHECK
                    End If
                    ' The loop includes index GetNumberOfWalls itself, and each staged wall's
                    ' thickness is tested in turn.
                    For k = 0 To DS.GetNumberOfWalls()
                        If L(i).X > DS.Staging(k).MyWall.X And L(i).X < DS.Staging(k).MyWall.X + DS.Staging(k).MyWall.W Then
                            Erase_LineLoad(i, L)
                            GoTo RECHECK
                        End If

                    Next

                End If
            Next

        End If

    End Sub


End Module
End Namespace
