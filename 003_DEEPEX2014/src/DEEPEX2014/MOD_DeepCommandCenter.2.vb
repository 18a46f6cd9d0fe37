' Adds a second retaining wall to a design section, either beside an existing wall on the right or
' at the left end. The right-side routines first copy the existing wall's definition into the next
' wall slot and place the copy at the far end of the existing right ground surface. They then
' rebuild the new wall's stages from the old ones: the new left surface is the old right surface,
' the new right surface is a flat stretch at the wall top, earth pressures flip sign and pore
' pressures are copied as they are. Finally, each stage's water settings are copied with the
' retained and excavation levels swapped. The left-side routine clones staging 0, shifts it left
' and inserts it at index 0, so each stored wall index on supports and loads moves up by one.
Namespace DEEPEX2014
    Partial Module MOD_DeepCommandCenter
        Partial Public Class DeepCommandCenters


#Region "Wall Modifiers and Limited Edit Commands"

            Public Sub ADD_RIGHTWALL(ByRef ST As List(Of Stage), ByRef STR As List(Of Stage), ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)


                Dim i, wi, j, k, n As Integer
                Dim eta As Double
                Dim USEWATERSAVED, USECONVENTIONALSAVED As Boolean

                USEWATERSAVED = DS.UseSprings
                USECONVENTIONALSAVED = DS.UseConventional
                Try
                    ' The flag is set before any geometry is built, so it stays set even if a
                    ' later step throws and the outer Catch shows the message.
                    DS.UseRightWall = True


                    ' wi has not been assigned yet and holds the Integer default of zero, so this
                    ' branch always runs and fills wall slot 1 from staging 0.
                    If wi >= 0 Then
                        Copy_RT_Wall(DS.Staging(0).RT_Wal, DS.Staging(1).RT_Wal)

                        ' Starts the new wall as a copy of the existing wall's definition; its
                        ' position, length, name and Nd are overwritten further down.
                        DS.Staging(wi).MyWall.Copy(DS.MyWall(wi + 1), False, True)
                        ' A stage with no surfaces gets a flat two-point default at the wall top.
                        ' The left line runs from the project's left bound to the wall X. The
                        ' right line runs from the wall's back face (X plus section width, rounded
                        ' to 5 decimals) to the project's right bound. SurfaceR is read below, so
                        ' it must exist.
                        If ST(0).SurfaceL Is Nothing Then
                            ReDim ST(0).SurfaceL(1)
                            ST(0).SurfaceL(0).X = DS.ProjectInfo.Left
                            ST(0).SurfaceL(0).Y = DS.MyWall(0).Top
                            ST(0).SurfaceL(1).X = DS.MyWall(0).X
                            ST(0).SurfaceL(1).Y = DS.MyWall(0).Top
                        End If

                        If ST(0).SurfaceR Is Nothing Then
                            ReDim ST(0).SurfaceR(1)
                            ST(0).SurfaceR(0).X = Math.Round(DS.MyWall(0).X + DS.GetWallSection(0, P3).W, 5)
                            ST(0).SurfaceR(0).Y = DS.MyWall(0).Top
                            ST(0).SurfaceR(1).X = DS.ProjectInfo.Right
                            ST(0).SurfaceR(1).Y = DS.MyWall(0).Top

                        End If

                        ' Applies the same defaults to the remaining stages; the Count - 1 > 0
                        ' test skips the loop when there is only one stage.
                        If ST.Count - 1 > 0 Then
                            For n = 1 To ST.Count - 1

                                If ST(n).SurfaceL Is Nothing Then
                                    ReDim ST(n).SurfaceL(1)
                                    ST(n).SurfaceL(0).X = DS.ProjectInfo.Left
                                    ST(n).SurfaceL(0).Y = DS.MyWall(0).Top
                                    ST(n).SurfaceL(1).X = DS.MyWall(0).X
                                    ST(n).SurfaceL(1).Y = DS.MyWall(0).Top
                                End If

                                If ST(n).SurfaceR Is Nothing Then
                                    ReDim ST(n).SurfaceR(1)
                                    ST(n).SurfaceR(0).X = Math.Round(DS.MyWall(0).X + DS.GetWallSection(0, P3).W, 5)
                                    ST(n).SurfaceR(0).Y = DS.MyWall(0).Top
                                    ST(n).SurfaceR(1).X = DS.ProjectInfo.Right
                                    ST(n).SurfaceR(1).Y = DS.MyWall(0).Top
                                End If
                            Next
                        End If

                        ' The new wall stands at the last point of stage 0's right surface, the
                        ' right end of the existing ground. Example: SurfaceR points at X 21 and
                        ' 60 put wall slot 1 at X 60.
                        k = ST(0).SurfaceR.GetUpperBound(0)
                        DS.MyWall(wi + 1).X = ST(0).SurfaceR(k).X
                        DS.MyWall(wi + 1).L = DS.Staging(wi).MyWall.L
                        DS.MyWall(wi + 1).Name = "Right wall"
                        DS.MyWall(wi + 1).Nd = DS.Staging(wi).MyWall.Nd
                        ' A failure while setting the path is swallowed, so the wall keeps the
                        ' other properties set above.
                        Try
                            Set_RT_WallPath(DS.Staging(1).RT_Wal, DS.Staging(1).MyWall, DS.ProjectInfo, P3)
                        Catch ex As Exception

                        End Try

                    End If
                Catch ex As Exception
                    ' Any failure while building the wall is shown with a localized title, and
                    ' processing continues with the stage copies.
                    MsgBox(ex.ToString, ,
                                          Reports.lstr(5253))
                End Try

                ' Errors in this block are swallowed. If a stage lacks a surface or pressure
                ' array, the stages copied so far remain and the project bounds below are not
                ' updated.
                Try

                    ' wi is reused here as the last stage index of the existing wall.
                    wi = ST.Count - 1
                    ' STR is emptied so it ends with one stage per stage of ST, matched by index.
                    STR.Clear()

                    For i = 0 To wi

                        STR.Add(New Stage)
                        ' Makes a full copy first; the surfaces and pressure arrays are then
                        ' rewritten for the opposite side.
                        ST(i).Copy(STR(i), True, True, True, True)
                        k = ST(i).SurfaceR.GetUpperBound(0)
                        ' The new wall's left ground is the old wall's right ground, point for
                        ' point; ReDim Preserve sizes the copied array to the same length.
                        ReDim Preserve STR(i).SurfaceL(k)
                        For j = 0 To k
                            STR(i).SurfaceL(j).X = ST(i).SurfaceR(j).X
                            STR(i).SurfaceL(j).Y = ST(i).SurfaceR(j).Y
                        Next
                        ' eta is the distance from the start of the left ground to the existing
                        ' wall and becomes the ground width beyond the new wall. Example: a wall
                        ' at X 20 with the left surface starting at 0 gives eta 20, so a new wall
                        ' at X 60 gets its right bound at 80.
                        eta = DS.Staging(0).MyWall.X - ST(i).SurfaceL(0).X

                        ' The right ground becomes a flat two-point line at the new wall's top,
                        ' from its back face (X plus W) to X plus eta.
                        ReDim Preserve STR(i).SurfaceR(1)

                        STR(i).SurfaceR(0).X = DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W()
                        STR(i).SurfaceR(1).X = DS.Staging(1).MyWall.X + eta

                        STR(i).SurfaceR(0).Y = DS.Staging(1).MyWall.Top
                        STR(i).SurfaceR(1).Y = DS.Staging(1).MyWall.Top

                        ' Driving and resisting pressures are copied with negated values because
                        ' the new wall faces the other way; their Y levels are copied unchanged.
                        k = ST(i).DR_PRESS.P.GetUpperBound(0)
                        ReDim Preserve STR(i).DR_PRESS.P(k)
                        ReDim Preserve STR(i).DR_PRESS.Y(k)

                        For j = 0 To k
                            STR(i).DR_PRESS.Y(j) = (ST(i).DR_PRESS.Y(j))
                            STR(i).DR_PRESS.P(j) = -ST(i).DR_PRESS.P(j)
                        Next

                        k = ST(i).RES_PRESS.P.GetUpperBound(0)
                        ReDim Preserve STR(i).RES_PRESS.P(k)
                        ReDim Preserve STR(i).RES_PRESS.Y(k)

                        For j = 0 To k
                            STR(i).RES_PRESS.Y(j) = (ST(i).RES_PRESS.Y(j))
                            STR(i).RES_PRESS.P(j) = -ST(i).RES_PRESS.P(j)
                        Next

                        ' Left and right pore-pressure profiles are copied unchanged, sign
                        ' included.
                        k = ST(i).UPRESSL.P.GetUpperBound(0)
                        ReDim Preserve STR(i).UPRESSL.P(k)
                        ReDim Preserve STR(i).UPRESSL.Y(k)

                        For j = 0 To k
                            STR(i).UPRESSL.Y(j) = (ST(i).UPRESSL.Y(j))
                            STR(i).UPRESSL.P(j) = ST(i).UPRESSL.P(j)
                        Next


                        k = ST(i).UPRESSR.P.GetUpperBound(0)
                        ReDim Preserve STR(i).UPRESSR.P(k)
                        ReDim Preserve STR(i).UPRESSR.Y(k)

                        For j = 0 To k
                            STR(i).UPRESSR.Y(j) = (ST(i).UPRESSR.Y(j))
                            STR(i).UPRESSR.P(j) = ST(i).UPRESSR.P(j)
                        Next



                    Next

                    ' The new right surface end becomes the right limit in all three places that
                    ' hold it, so the project extents include the new wall.
                    DS.ProjectInfo.Right = STR(0).SurfaceR(1).X
                    DS.MyInfo.Right = STR(0).SurfaceR(1).X
                    DS.GlobalXY.Xmax = STR(0).SurfaceR(1).X

                Catch ex As Exception

                End Try
                Try
                    ' Extends the layer lines for the second wall; a failure here is ignored.
                    DS.LayerLines(0).AddPointsFor2ndWall(DS)
                Catch ex As Exception

                End Try
                Try
                    ' The loop bound is inclusive, so it reads GetNumberOfStages + 1 items from
                    ' each staging's stage list.
                    wi = DS.GetNumberOfStages
                    ' The g value is copied once per staging; the remaining water settings are
                    ' copied per stage.
                    DS.Staging(1).Water.g = DS.Staging(0).Water.g

                    For i = 0 To wi
                        DS.Staging(1).S.Item(i).Water.Dexc = DS.Staging(0).S.Item(i).Water.Dexc
                        DS.Staging(1).S.Item(i).Water.Type = DS.Staging(0).S.Item(i).Water.Type
                        DS.Staging(1).S.Item(i).Water.Mode = DS.Staging(0).S.Item(i).Water.Mode

                        ' Z and Zexc are swapped: the old wall's excavation-side level becomes the
                        ' new wall's retained-side level, and the reverse.
                        DS.Staging(1).S.Item(i).Water.Z = DS.Staging(0).S.Item(i).Water.Zexc
                        DS.Staging(1).S.Item(i).Water.Zexc = DS.Staging(0).S.Item(i).Water.Z

                        DS.Staging(1).S.Item(i).Water.UseLining = DS.Staging(0).S.Item(i).Water.UseLining
                        DS.Staging(1).S.Item(i).Water.UseCustomSurface = DS.Staging(0).S.Item(i).Water.UseCustomSurface
                        Try

                            ' A new SurfaceLine is created before the copy so the two stages do
                            ' not share one object; any copy error is ignored and the new line
                            ' stays.
                            DS.Staging(1).S.Item(i).Water.CustomSurface = New SurfaceLine
                            DS.Staging(1).S.Item(i).Water.CustomSurface.Copy(DS.Staging(0).S.Item(i).Water.CustomSurface, DS.Staging(1).S.Item(i).Water.CustomSurface)
                        Catch ex As Exception

                        End Try
                        DS.Staging(1).S.Item(i).Water.ConstantHead = DS.Staging(0).S.Item(i).Water.ConstantHead

                        DS.Staging(1).S.Item(i).Water.UsePorePressureLines = DS.Staging(0).S.Item(i).Water.UsePorePressureLines
                        DS.Staging(1).S.Item(i).Water.UpdatePressures = DS.Staging(0).S.Item(i).Water.UpdatePressures
                    Next
                Catch ex As Exception

                End Try

            End Sub
            ' A warpper for the ADD WALL TO RIGHT, building from old source code......


            Public Sub ADD_WALL_TO_RIGHT(ByRef DS As DesignSection, ByRef p3 As Project3D_Deep)


                ' Generalizes ADD_RIGHTWALL to any wall count: WK is the current last wall, NW the
                ' new one, and the new wall's stages are built from WK's rather than from staging
                ' 0.
                Dim i, wi, j, k, n As Integer
                Dim eta As Double
                Dim USEWATERSAVED, USECONVENTIONALSAVED As Boolean

                USEWATERSAVED = DS.UseSprings
                USECONVENTIONALSAVED = DS.UseConventional
                Dim WK As Integer
                Dim NW As Integer
                ' SetNumberOfWalls is called before Staging(NW) is read, so the slot for the new
                ' wall is expected to exist from here on.
                WK = DS.GetNumberOfWalls
                NW = WK + 1
                DS.SetNumberOfWalls(NW)

                Dim STR As List(Of Stage)
                Dim ST As List(Of Stage)

                ' The rest of the method reads ST from wall WK's staging and refills STR for wall
                ' NW's staging.
                STR = DS.Staging(NW).S
                ST = DS.Staging(WK).S

                wi = WK
                Try
                    DS.UseRightWall = True

                    If wi >= 0 Then
                        Copy_RT_Wall(DS.Staging(WK).RT_Wal, DS.Staging(NW).RT_Wal)
                        DS.Staging(wi).MyWall.Copy(DS.MyWall(wi + 1), False, True)
                        ' As in ADD_RIGHTWALL, the new wall goes at the last point of the existing
                        ' wall's stage 0 right surface. No default surfaces are created here, so
                        ' ST(0).SurfaceR must already exist or the outer Catch reports the error.
                        k = ST(0).SurfaceR.GetUpperBound(0)
                        DS.MyWall(wi + 1).X = ST(0).SurfaceR(k).X
                        DS.MyWall(wi + 1).L = DS.Staging(wi).MyWall.L
                        ' The name uses NW + 1, evaluated before concatenation; NW 2 gives "Wall
                        ' 3".
                        DS.MyWall(wi + 1).Name = "Wall " & NW + 1
                        DS.MyWall(wi + 1).Nd = DS.Staging(wi).MyWall.Nd

                        Try
                            Set_RT_WallPath(DS.Staging(NW).RT_Wal, DS.Staging(NW).MyWall, DS.ProjectInfo, p3)
                        Catch ex As Exception

                        End Try

                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString, ,
                                          Reports.lstr(5253))
                End Try

                Try


                    ' From here the stage mirroring matches ADD_RIGHTWALL, with staging WK as the
                    ' source and staging NW as the target.
                    wi = ST.Count - 1
                    STR.Clear()

                    For i = 0 To wi
                        STR.Add(New Stage)
                        ST(i).Copy(STR(i), True, True, True, True)
                        k = ST(i).SurfaceR.GetUpperBound(0)
                        ReDim Preserve STR(i).SurfaceL(k)
                        For j = 0 To k
                            STR(i).SurfaceL(j).X = ST(i).SurfaceR(j).X
                            STR(i).SurfaceL(j).Y = ST(i).SurfaceR(j).Y
                        Next
                        ' eta is wall WK's distance from the start of its own left surface in
                        ' stage i.
                        eta = DS.Staging(WK).MyWall.X - ST(i).SurfaceL(0).X

                        ReDim Preserve STR(i).SurfaceR(1)

                        STR(i).SurfaceR(0).X = DS.Staging(NW).MyWall.X + DS.Staging(NW).MyWall.W()
                        STR(i).SurfaceR(1).X = DS.Staging(NW).MyWall.X + eta

                        STR(i).SurfaceR(0).Y = DS.Staging(NW).MyWall.Top
                        STR(i).SurfaceR(1).Y = DS.Staging(NW).MyWall.Top

                        k = ST(i).DR_PRESS.P.GetUpperBound(0)
                        ReDim Preserve STR(i).DR_PRESS.P(k)
                        ReDim Preserve STR(i).DR_PRESS.Y(k)

                        For j = 0 To k
                            STR(i).DR_PRESS.Y(j) = (ST(i).DR_PRESS.Y(j))
                            STR(i).DR_PRESS.P(j) = -ST(i).DR_PRESS.P(j)
                        Next

                        k = ST(i).RES_PRESS.P.GetUpperBound(0)
                        ReDim Preserve STR(i).RES_PRESS.P(k)
                        ReDim Preserve STR(i).RES_PRESS.Y(k)

                        For j = 0 To k
                            STR(i).RES_PRESS.Y(j) = (ST(i).RES_PRESS.Y(j))
                            STR(i).RES_PRESS.P(j) = -ST(i).RES_PRESS.P(j)
                        Next

                        k = ST(i).UPRESSL.P.GetUpperBound(0)
                        ReDim Preserve STR(i).UPRESSL.P(k)
                        ReDim Preserve STR(i).UPRESSL.Y(k)

                        For j = 0 To k
                            STR(i).UPRESSL.Y(j) = (ST(i).UPRESSL.Y(j))
                            STR(i).UPRESSL.P(j) = ST(i).UPRESSL.P(j)
                        Next


                        k = ST(i).UPRESSR.P.GetUpperBound(0)
                        ReDim Preserve STR(i).UPRESSR.P(k)
                        ReDim Preserve STR(i).UPRESSR.Y(k)

                        For j = 0 To k
                            STR(i).UPRESSR.Y(j) = (ST(i).UPRESSR.Y(j))
                            STR(i).UPRESSR.P(j) = ST(i).UPRESSR.P(j)
                        Next


                    Next

                    ' The project right limits move to the new outer boundary of wall NW's stage
                    ' 0.
                    DS.ProjectInfo.Right = STR(0).SurfaceR(1).X
                    DS.MyInfo.Right = STR(0).SurfaceR(1).X
                    DS.GlobalXY.Xmax = STR(0).SurfaceR(1).X

                Catch ex As Exception

                End Try

                Try

                Catch ex As Exception

                End Try

                Try
                    ' Copies the water settings per stage, swapping retained and excavation levels
                    ' as in ADD_RIGHTWALL.
                    wi = DS.GetNumberOfStages
                    DS.Staging(NW).Water.g = DS.Staging(WK).Water.g

                    For i = 0 To wi
                        DS.Staging(NW).S.Item(i).Water.Dexc = DS.Staging(WK).S.Item(i).Water.Dexc
                        DS.Staging(NW).S.Item(i).Water.Type = DS.Staging(WK).S.Item(i).Water.Type
                        DS.Staging(NW).S.Item(i).Water.Mode = DS.Staging(WK).S.Item(i).Water.Mode

                        DS.Staging(NW).S.Item(i).Water.Z = DS.Staging(WK).S.Item(i).Water.Zexc
                        DS.Staging(NW).S.Item(i).Water.Zexc = DS.Staging(WK).S.Item(i).Water.Z

                        DS.Staging(NW).S.Item(i).Water.UseLining = DS.Staging(WK).S.Item(i).Water.UseLining
                        DS.Staging(NW).S.Item(i).Water.UseCustomSurface = DS.Staging(WK).S.Item(i).Water.UseCustomSurface
                        Try

                            DS.Staging(NW).S.Item(i).Water.CustomSurface = New SurfaceLine
                            ' The custom surface comes from staging 0's stage, while every other
                            ' water setting in this loop comes from staging WK.
                            DS.Staging(NW).S.Item(i).Water.CustomSurface.Copy(DS.Staging(0).S.Item(i).Water.CustomSurface, DS.Staging(NW).S.Item(i).Water.CustomSurface)
                        Catch ex As Exception

                        End Try
                        DS.Staging(NW).S.Item(i).Water.ConstantHead = DS.Staging(WK).S.Item(i).Water.ConstantHead

                        DS.Staging(NW).S.Item(i).Water.UsePorePressureLines = DS.Staging(WK).S.Item(i).Water.UsePorePressureLines
                        DS.Staging(NW).S.Item(i).Water.UpdatePressures = DS.Staging(WK).S.Item(i).Water.UpdatePressures
                    Next
                Catch ex As Exception

                End Try

            End Sub

            ''' <summary>
            ''' Builds the new left wall from a clone of staging 0 and inserts it in front, so the
            ''' former wall becomes index 1.
            ''' </summary>
            Public Sub ADD_WALL_TO_LEFTSIDE(ByRef DS As DesignSection)
                Dim STO As New StageHolder
                STO = DS.Staging(0).Clone
                Dim newwallX, newleftsurf, oldleftsurf As Double
                Dim i As Integer
                ' The new wall sits left of the current left ground start, offset by the gap
                ' between the wall X and its right surface start. newleftsurf then keeps the old
                ' left margin beyond the new wall. Example: left ground at 0, wall at 20 and right
                ' ground at 21 give newwallX -1 and newleftsurf -21.
                newwallX = DS.Staging(0).S(0).SurfaceL(0).X - (DS.Staging(0).S(0).SurfaceR(0).X - DS.Staging(0).MyWall.X)
                newleftsurf = newwallX - (DS.Staging(0).MyWall.X - DS.Staging(0).S(0).SurfaceL(0).X)
                STO.MyWall.X = newwallX
                ' The wall top takes the height of the first point of the old left surface.
                STO.MyWall.Y = DS.Staging(0).S(0).SurfaceL(0).Y
                ' For each stage, using an inclusive bound, the old wall's left ground becomes the
                ' new wall's right ground. The new left ground is a flat line from newleftsurf to
                ' newwallX at the Y of that stage's old first left point.
                For i = 0 To DS.GetNumberOfStages
                    Copy_Surface(DS.Staging(0).S(i).SurfaceL, STO.S(i).SurfaceR)
                    oldleftsurf = DS.Staging(0).S(i).SurfaceL(0).Y
                    ReDim STO.S(i).SurfaceL(1)
                    STO.S(i).SurfaceL(0).X = newleftsurf
                    STO.S(i).SurfaceL(1).X = newwallX
                    STO.S(i).SurfaceL(0).Y = oldleftsurf
                    STO.S(i).SurfaceL(1).Y = oldleftsurf
                Next
                ' The new staging takes index 0, so each stored wall index is shifted by one to
                ' keep pointing at the same wall. Supports always shift; their end index shifts
                ' only when it is zero or more.
                For Each sup In DS.Supports
                    sup.WallIndex += 1
                    If sup.WallIndexEnd >= 0 Then sup.WallIndexEnd += 1
                Next
                ' Surcharges and line loads keep a negative wall index unchanged; either
                ' collection may be Nothing and is then skipped.
                If DS.Surcharges IsNot Nothing Then
                    For Each sup In DS.Surcharges
                        If sup.WallIndex >= 0 Then sup.WallIndex += 1
                    Next
                End If
                If DS.LineLoads IsNot Nothing Then
                    For Each sup In DS.LineLoads
                        If sup.WallIndex >= 0 Then sup.WallIndex += 1
                    Next
                End If
                ' Wall elements and prescribed loads shift unconditionally.
                For Each sup In DS.WallElements
                    sup.WallIndex += 1
                Next
                If DS.PrescribedLoads IsNot Nothing Then
                    For Each sup In DS.PrescribedLoads
                        sup.WallIndex += 1
                    Next
                End If
                ' The insert comes after the index shift, so the staging order and the stored
                ' indexes agree once the method returns.
                DS.Staging.Insert(0, STO)
                DS.UseRightWall = True
                ' The project's left limit moves out to the start of the new wall's left ground.
                DS.ProjectInfo.Left = newleftsurf
                DS.MyInfo.Left = newleftsurf
            End Sub

#End Region


        End Class

    End Module
End Namespace
